' Fills a tree node that stands for a hardware model with one child for an accessory model linked
' to it in the database, taking server, database and key identifiers from the parent node's Tag.
' The method first drops children marked Ignoto, then queries ModelliHardwareAccessori joined to
' the type, producer and model tables, and reads only the first row of the sorted result. That row
' either refreshes a child with the same six identifiers or becomes a new child, while a failed
' query adds a red access-denied child instead. After a successful connection it passes the same
' parent on to CaricaAccessoriDiModelloHardwareErratiPrimoValore.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.SistemaUtenti
Imports LanleRix.ElementiAttivi
Imports LanleRix.IconeHardware

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione Variabili"
#End Region


#Region "Funzioni Private"
    ''' <summary>
    ''' NodoPadre.Tag is read and written through late binding, which compiles only with Option
    ''' Strict Off, so the Tag must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDOrganizzazione and the three hardware SIDs.
    ''' </summary>
    Private Sub CaricaAccessoriDiModelloHardwarePrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim NodoFiglio As New System.Windows.Forms.TreeNode
        Dim NodoAppoggio As System.Windows.Forms.TreeNode
        Dim IndiceCiclo As Long
        Dim ValoreUltimoCiclo As Long
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As System.Version
        Dim SIDOrganizzazione As System.Guid
        Dim SIDTipoHardware As System.Guid
        Dim SIDProduttoreHardware As System.Guid
        Dim SIDModelloHardware As System.Guid
        Dim SIDTipoHardwareAccessorio As System.Guid
        Dim SIDProduttoreHardwareAccessorio As System.Guid
        Dim SIDModelloHardwareAccessorio As System.Guid
        Dim TipoHardwareAccessorio As String
        Dim DescrizioneProduttoreHardwareAccessorio As String
        Dim DescrizioneModelloHardwareAccessorio As String
        Dim PartNumber As String
        Dim IndiceIcona As Int32
        Dim EsisteNodo As Boolean
        Dim Descrizione As String
        Dim StrConnessione As String
        Dim MiaConnessione As SqlClient.SqlConnection
        Dim MioSqlClientCommand As SqlClient.SqlCommand
        Dim MioSqlClientDataReader As SqlClient.SqlDataReader = Nothing
        Dim ErroreDurantaConnessione As Boolean = False
        Dim ErroreDurantaIstruzione As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim Istruzione As String
        ' MiaProcedura is used here only to build the connection string, with the control's
        ' ConnectionTimeOut_internal passed to its constructor.
        Dim MiaProcedura As New SP(ConnectionTimeOut_internal)


        ' These values are copied once from the parent's Tag and reused both as query parameters
        ' and to fill the Tag of any new child, so a child inherits its parent's server, database,
        ' configuration and version.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware


        ' Cancello i nodi figli presenti
        If NodoPadre.FirstNode IsNot Nothing Then
            ' NodoAppoggio runs one step ahead of NodoFiglio, so the next sibling is taken before
            ' the current one can be removed and the walk along the sibling chain is not lost.
            NodoAppoggio = NodoPadre.FirstNode
            ' The last index is captured before any removal, so the loop makes one pass per child
            ' that existed at the start; for children at 0..3 it makes four passes even if earlier
            ' ones are removed and the remaining indexes shift.
            ValoreUltimoCiclo = NodoPadre.LastNode.Index
            For IndiceCiclo = NodoPadre.FirstNode.Index To ValoreUltimoCiclo
                NodoFiglio = NodoAppoggio

                ' On the last pass there is no next sibling, so the pointer is not advanced.
                If IndiceCiclo <> ValoreUltimoCiclo Then
                    NodoAppoggio = NodoAppoggio.NextNode
                End If

                ' The red access-denied node this method adds on a failed query is created with
                ' TipoNodoAlberoStruttura.Ignoto, so a later load clears the old error node before
                ' querying again.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Ignoto Then
                    ' Cancello il nodo figlio
                    NodoFiglio.Remove()
                End If
            Next
        End If


        StrConnessione = MiaProcedura.StringaConnessione(NomeServer, NomeDataBase)
        MiaConnessione = New SqlClient.SqlConnection(StrConnessione)
        Try
            MiaConnessione.Open()
        Catch ex As Exception
            ' A failed Open is only recorded here; its message is shown in the dialog at the end
            ' and nothing further in the tree is touched.
            ErroreDurantaConnessione = True
            MessaggioErrore = ex.Message
        End Try


        If Not ErroreDurantaConnessione Then
            ' Creo il testo della query.
            Istruzione = "Select ModelliHardwareAccessori.SIDTipoHardware,"
            Istruzione = Istruzione & " ModelliHardwareAccessori.SIDProduttoreHardware,"
            Istruzione = Istruzione & " ModelliHardwareAccessori.SIDModelloHardware,"
            Istruzione = Istruzione & " ModelliHardwareAccessori.SIDTipoHardwareAccessorio,"
            Istruzione = Istruzione & " ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio,"
            Istruzione = Istruzione & " ModelliHardwareAccessori.SIDModelloHardwareAccessorio,"
            Istruzione = Istruzione & " TipiHardware.DescrizioneTipoHardware,"
            Istruzione = Istruzione & " ProduttoriHardware.DescrizioneProduttore,"
            Istruzione = Istruzione & " ModelliHardware.DescrizioneModello,"
            Istruzione = Istruzione & " ModelliHardware.PartNumber"
            ' Each of the three inner joins matches on the Accessorio columns, so column 6 is the
            ' accessory's type, 7 its producer and 8 and 9 its model description and part number;
            ' rows whose accessory has no matching type, producer or model row are dropped.
            Istruzione = Istruzione & " from ModelliHardwareAccessori"
            Istruzione = Istruzione & " inner join TipiHardware"
            Istruzione = Istruzione & "   on ModelliHardwareAccessori.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = TipiHardware.SIDTipoHardware"
            Istruzione = Istruzione & " inner join ProduttoriHardware"
            Istruzione = Istruzione & "   on ModelliHardwareAccessori.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = ProduttoriHardware.SIDTipoHardware"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = ProduttoriHardware.SIDProduttoreHardware"
            Istruzione = Istruzione & " inner join ModelliHardware"
            Istruzione = Istruzione & "   on ModelliHardwareAccessori.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = ModelliHardware.SIDTipoHardware"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = ModelliHardware.SIDProduttoreHardware"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = ModelliHardware.SIDModelloHardware"
            ' The filter is fully parameterised with the four identifiers from the parent Tag, so
            ' only accessories of that one model within that organisation are returned.
            Istruzione = Istruzione & " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDTipoHardware = @SIDTipoHardware"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDProduttoreHardware = @SIDProduttoreHardware"
            Istruzione = Istruzione & "   and ModelliHardwareAccessori.SIDModelloHardware = @SIDModelloHardware"
            ' Since only the first row is read, this order decides which accessory is shown: the
            ' one whose model description sorts first, with part number breaking ties.
            Istruzione = Istruzione & " order by ModelliHardware.DescrizioneModello, ModelliHardware.PartNumber"


            ' Creo il comando
            MioSqlClientCommand = New SqlClient.SqlCommand(Istruzione, MiaConnessione)
            ' AddWithValue infers the SQL type from the Guid values, so the parameters are sent as
            ' uniqueidentifier.
            MioSqlClientCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            MioSqlClientCommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
            MioSqlClientCommand.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
            MioSqlClientCommand.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)


            Try
                ' Eseguo la query.
                MioSqlClientDataReader = MioSqlClientCommand.ExecuteReader
            Catch ex As Exception
                ' An error here is recorded rather than raised and leads to the access-denied
                ' child below instead of a message box.
                ErroreDurantaIstruzione = True
                MessaggioErrore = ex.Message
            End Try


            If Not ErroreDurantaIstruzione Then
                Try
                With MioSqlClientDataReader
                    ' With no rows, no child is added or updated, and an existing accessory child
                    ' stays as it was.
                    If .HasRows Then
                        ' Read is called once, so any rows after the first are ignored.
                        .Read()

                        ' Columns 0 to 2 must equal the parameters because of the where clause, so
                        ' overwriting the three parent SIDs leaves their values unchanged; the
                        ' accessory SIDs in columns 3 to 5 are the new data.
                        SIDTipoHardware = .GetGuid(0)
                        SIDProduttoreHardware = .GetGuid(1)
                        SIDModelloHardware = .GetGuid(2)
                        SIDTipoHardwareAccessorio = .GetGuid(3)
                        SIDProduttoreHardwareAccessorio = .GetGuid(4)
                        SIDModelloHardwareAccessorio = .GetGuid(5)
                        ' Trim removes padding from the text columns before they are joined into
                        ' the node text.
                        TipoHardwareAccessorio = Trim(.GetString(6))
                        DescrizioneProduttoreHardwareAccessorio = Trim(.GetString(7))
                        DescrizioneModelloHardwareAccessorio = Trim(.GetString(8))
                        PartNumber = Trim(.GetString(9))

                        ' The icon is looked up from the accessory's type identifier, not the
                        ' parent's.
                        IndiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer,
                                                                                  NomeDataBase,
                                                                                  NodoPadre.Tag.SIDOrganizzazione,
                                                                                  SIDTipoHardwareAccessorio)

                        ' Carico il nodo.
                        NodoAppoggio = NodoPadre.FirstNode
                        ' EsisteNodo stays False unless the scan below finds a child with the same
                        ' six identifiers.
                        EsisteNodo = False


                        If NodoPadre.FirstNode Is Nothing Then
                            ' Text is type, model, producer, then the part number in brackets when
                            ' not blank; type "Monitor", model "M24", producer "Acme" and part
                            ' number "A1" give "Monitor M24 Acme (A1)", and an empty part number
                            ' gives just "Monitor M24 Acme".
                            Descrizione = TipoHardwareAccessorio & " " & DescrizioneModelloHardwareAccessorio & " " & DescrizioneProduttoreHardwareAccessorio
                            If Trim(PartNumber) <> "" Then
                                Descrizione = Descrizione & " (" & PartNumber & ")"
                            End If


                            ' Aggiungo il nodo
                            NodoFiglio = NodoPadre.Nodes.Add(Descrizione)

                            ' Imposto le proprietà del nodo
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessorio_Di_Modello_Hardware_Primo_Valore)
                            ' The new child's Tag carries its parent's context plus the three
                            ' accessory identifiers, which is what the matching scan compares on
                            ' later calls.
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDatabase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                            NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                            NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                            NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware
                            NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                            NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                            NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio

                            NodoFiglio.ImageIndex = IndiceIcona
                            NodoFiglio.SelectedImageIndex = IndiceIcona
                        Else

                            ' Every existing child is visited; a match only updates its text and
                            ' icon, so that node keeps its place, its Tag and any children of its
                            ' own.
                            For IndiceCiclo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' All six identifiers must be equal for a child to count as the
                                ' same accessory, and And evaluates every comparison rather than
                                ' stopping at the first mismatch.
                                If NodoAppoggio.Tag.SIDTipoHardware = SIDTipoHardware And
                        NodoAppoggio.Tag.SIDProduttoreHardware = SIDProduttoreHardware And
                        NodoAppoggio.Tag.SIDModelloHardware = SIDModelloHardware And
                        NodoAppoggio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio And
                        NodoAppoggio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio And
                        NodoAppoggio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio Then
                                    EsisteNodo = True
                                    NodoFiglio = NodoAppoggio
                                    Descrizione = TipoHardwareAccessorio & " " & DescrizioneModelloHardwareAccessorio & " " & DescrizioneProduttoreHardwareAccessorio
                                    If Trim(PartNumber) <> "" Then
                                        Descrizione = Descrizione & " (" & PartNumber & ")"
                                    End If
                                    ' Rebuilding the text picks up description or part number
                                    ' changes made in the database since the node was created.
                                    NodoFiglio.Text = Descrizione

                                    NodoFiglio.ImageIndex = IndiceIcona
                                    NodoFiglio.SelectedImageIndex = IndiceIcona
                                End If
                                NodoAppoggio = NodoAppoggio.NextNode
                            Next

                            ' No child carries these six identifiers, so a new one is built
                            ' exactly as in the empty-parent branch above.
                            If Not EsisteNodo Then
                                Descrizione = TipoHardwareAccessorio & " " & DescrizioneModelloHardwareAccessorio & " " & DescrizioneProduttoreHardwareAccessorio
                                If Trim(PartNumber) <> "" Then
                                    Descrizione = Descrizione & " (" & PartNumber & ")"
                                End If
                                ' Aggiungo il nodo
                                NodoFiglio = NodoPadre.Nodes.Add(Descrizione)
                                ' Imposto le proprietà del nodo
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessorio_Di_Modello_Hardware_Primo_Valore)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDatabase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDatabase = VersioneDatabase
                                NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware
                                NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                                NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                                NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio

                                NodoFiglio.ImageIndex = IndiceIcona
                                NodoFiglio.SelectedImageIndex = IndiceIcona
                            End If
                        End If
                    End If
                    ' The reader is closed here and again in Finally, where the connection is also
                    ' closed, so both are released even if building the node throws.
                    .Close()
                End With
                Finally
                    MioSqlClientDataReader.Close()
                    MiaConnessione.Close()
                End Try
            Else

                ' The query failure is shown as a child node in red with the ACCESSO_NEGATO
                ' resource text rather than as a dialog.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = Color.Red

                ' The forbidden icon is looked up by key in the dynamic image list, and the Ignoto
                ' tag lets the cleanup at the top remove this node on the next load.
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Ignoto)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If

            ' On the success path Finally has already closed the connection, and calling Close
            ' again on an SqlConnection raises no error; on the failed-query path this is the
            ' close that releases it.
            MiaConnessione.Close()

            ' Reached with the same parent whether the accessory query succeeded or failed, but
            ' not when the connection could not be opened.
            CaricaAccessoriDiModelloHardwareErratiPrimoValore(NodoPadre)
        Else
            ' Only connection failures reach the user as a dialog, and by then the Ignoto children
            ' have already been removed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region


End Class
