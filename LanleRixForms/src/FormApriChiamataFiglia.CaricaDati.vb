' CaricaDati of the child-ticket wizard, declared nowhere in the repository. Written from its
' caller (ShowDialogConDati: the dialog opens only on True), from the loaders of the form's own
' pieces, and from ModificaChiamata300's CaricaDatiLogiXbase and CaricaMappa, which read the same
' ticket, object and position with the same queries.
Partial Public Class FormApriChiamataFiglia

    ''' <summary>
    ''' Reads the parent ticket (AnnoRiferimentoChiamataMadre, NumeroChiamataMadre): the object, the
    ''' contact, the contract, priority, coverage, support group and flags become the defaults of the
    ''' child ticket. Then draws the object's position in AlberoOggetto and fills the combos. False,
    ''' after a message, when the parent ticket cannot be read.
    ''' </summary>
    Private Function CaricaDati() As Boolean
        ' The same sources as CaricaDatiLogiXbase, in the same order: the first one the operator may
        ' read and that holds the ticket wins.
        Dim Sorgenti() As String = {"StoricoChiamate", "VWStoricoChiamateNonAssegnateEAssegnateAMe", "VWStoricoChiamateAssegnateAMe", "VWStoricoChiamateChiuse"}
        ' Becomes True only when a source returns the parent row. The loop exits on it, and the
        ' code after the loop uses it to tell success from failure.
        Dim Trovata As Boolean = False
        ' Holds the message of the latest SQL error. A later source that simply has no row does
        ' not clear it. Example: the first source raises an SqlException and the other three
        ' return nothing, so the first source's message is the one shown.
        Dim DescrizioneErrore As String = ""

        ' Raised before any control is touched and lowered again on both return paths below.
        SwFinestraInCaricamento = True
        ' The outer Try catches failures outside the per-source query, such as the connection
        ' failing to open. Its message is then shown through the same path as a ticket that was
        ' not found.
        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                ' The sources are tried in array order on one open connection. The first one that
                ' returns the row ends the search.
                For Each Sorgente As String In Sorgenti
                    ' Only the source name is concatenated, and it comes from the fixed array
                    ' above. The organisation, year and number are bound as parameters.
                    Dim Comando As New SqlClient.SqlCommand("Select SIDHardware, NomeContatto, TelefonoContatto, EMailContatto," &
                                                  " SIDContratto, SIDPriorità, SIDCopertura, SIDGruppoSupporto," &
                                                  " SIDFlag1, NoteFlag1, SIDFlag2, NoteFlag2, SIDFlag3, NoteFlag3" &
                                                  " from " & Sorgente &
                                                  " where SIDOrganizzazione = @SIDOrganizzazione" &
                                                  "   and AnnoRiferimento = @AnnoRiferimento" &
                                                  "   and NumeroChiamata = @NumeroChiamata", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@AnnoRiferimento", AnnoRiferimentoChiamataMadre)
                    Comando.Parameters.AddWithValue("@NumeroChiamata", NumeroChiamataMadre)
                    ' An SqlException here affects only this source: its message is recorded and
                    ' the loop moves on to the next one. Any other exception leaves the loop
                    ' through the outer Catch.
                    Try
                        Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                            If Lettore.Read() Then
                                ' The ordinals follow the column order of the Select above. Adding
                                ' or moving a column means renumbering every Get call after it.
                                SIDHardware = Lettore.GetGuid(0)
                                NomeContatto = Trim(Lettore.GetString(1))
                                TelefonoContatto = Trim(Lettore.GetString(2))
                                EMailContatto = Trim(Lettore.GetString(3))
                                SIDContratto = Lettore.GetGuid(4)
                                SIDPriorità = Lettore.GetGuid(5)
                                SIDCopertura = Lettore.GetGuid(6)
                                SIDGruppoSupporto = Lettore.GetGuid(7)
                                SIDFlag1 = Lettore.GetGuid(8)
                                NoteFlag1 = Trim(Lettore.GetString(9))
                                SIDFlag2 = Lettore.GetGuid(10)
                                NoteFlag2 = Trim(Lettore.GetString(11))
                                SIDFlag3 = Lettore.GetGuid(12)
                                NoteFlag3 = Trim(Lettore.GetString(13))
                                Trovata = True
                            End If
                        End Using
                    Catch ex As SqlClient.SqlException
                        DescrizioneErrore = ex.Message
                    End Try
                    ' Stops at the first source that holds the ticket, so later sources are never
                    ' queried.
                    If Trovata Then Exit For
                Next
            End Using
        Catch ex As Exception
            DescrizioneErrore = ex.Message
        End Try

        ' Either every source failed, or no source returned the row. In both cases the form gets
        ' no defaults and the caller receives False.
        If Not Trovata Then
            SwFinestraInCaricamento = False
            ' When no source produced an error but none held the ticket either, the operator sees
            ' ACCESSO_NEGATO rather than an empty message.
            If DescrizioneErrore = "" Then DescrizioneErrore = My.Resources.ACCESSO_NEGATO
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Return False
        End If

        ' Copies of the contract, priority and coverage taken straight from the parent row, before
        ' any combo loader runs.
        SIDContrattoIniziale = SIDContratto
        SIDPrioritàIniziale = SIDPriorità
        SIDCoperturaIniziale = SIDCopertura

        TextBoxNomeContatto.Text = NomeContatto
        TextBoxTelefonoContatto.Text = TelefonoContatto
        TextBoxEMailContatto.Text = EMailContatto
        TextBoxNoteFlag1.Text = NoteFlag1
        TextBoxNoteFlag2.Text = NoteFlag2
        TextBoxNoteFlag3.Text = NoteFlag3

        ' Runs after the parent row is read, because the tree starts from the SIDHardware read
        ' there.
        CaricaAlberoOggetto()

        CaricaComboBoxTipiSospensione()
        CaricaComboBoxGuasti()
        CaricaComboBoxFlag1(SIDFlag1)
        CaricaComboBoxFlag2(SIDFlag2)
        CaricaComboBoxFlag3(SIDFlag3)
        CaricaComboBoxGruppiSupporto(SIDGruppoSupporto)
        CaricaComboBoxContratti(SIDContratto)
        ' Priority and coverage loaders both receive the contract together with their own
        ' preselected value, so these calls need SIDContratto to be set first.
        CaricaComboBoxTipiPriorità(SIDContratto, SIDPriorità)
        CaricaComboBoxTipiCopertura(SIDContratto, SIDCopertura)

        SwFinestraInCaricamento = False
        Return True
    End Function

    ''' <summary>
    ''' Suspension types for the parent ticket: the system type first, then the others by
    ''' description, as the form's other loaders fill their combos. On a read error the combo holds
    ''' one ACCESSO_NEGATO item.
    ''' </summary>
    Private Sub CaricaComboBoxTipiSospensione()
        ' Cleared first so that loading again does not append a second copy of the rows.
        ImageComboTipiSospensione.Clear()
        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                Dim Comando As New SqlClient.SqlCommand("Select SIDSospensione, DescrizioneSospensione" &
                                              " from TipiSospensione" &
                                              " where SIDOrganizzazione = @SIDOrganizzazione" &
                                              " order by case when SIDSospensione = @GuidSistema then 0 else 1 end, DescrizioneSospensione", Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@GuidSistema", ModuloFunzioni.GUID_SISTEMA)
                Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                    Do While Lettore.Read()
                        Dim Elemento As New LanleRix.ImageControls.ImageControlItem
                        Elemento.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE)
                        Elemento.Text = Trim(Lettore.GetString(1))
                        Elemento.Tag = Lettore.GetGuid(0)
                        ImageComboTipiSospensione.AddItem(Elemento)
                    Loop
                End Using
            End Using
        Catch ex As Exception
            ' Cleared again because rows read before the failure may already be in the combo.
            ' After this it holds only the denied item.
            ImageComboTipiSospensione.Clear()
            Dim Elemento As New LanleRix.ImageControls.ImageControlItem
            Elemento.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_SOSPENSIONE_VIETATA)
            Elemento.Text = My.Resources.ACCESSO_NEGATO
            ' The denied item still carries a GUID, so reading the selected Tag yields a value.
            Elemento.Tag = ModuloFunzioni.GUID_SISTEMA
            ImageComboTipiSospensione.AddItem(Elemento)
        End Try
        ' Selects the system type or the denied item. An organisation with no suspension types
        ' leaves the combo empty and unselected.
        If ImageComboTipiSospensione.Items.Count > 0 Then ImageComboTipiSospensione.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Draws the position of the ticket's object, organisation down to the hardware, as
    ''' ModificaChiamata300's CaricaMappa does: the workstation row gives area, site, building, floor
    ''' and room; a level that cannot be read shows ACCESSO_NEGATO in red.
    ''' </summary>
    Private Sub CaricaAlberoOggetto()
        ' Pairs of icon key and text from area down to workstation. Their order becomes the
        ' nesting depth in the tree.
        Dim Livelli As New List(Of KeyValuePair(Of String, String))
        Dim HardwareLetto As Boolean = False

        AlberoOggetto.Nodes.Clear()
        ' Read outside the Try, so the root's text does not depend on the hardware or position
        ' queries succeeding.
        DescrizioneOrganizzazione = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal).LeggiDescrizioneOrganizzazione(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione)
        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                Dim Comando As New SqlClient.SqlCommand("Select SIDPostazione, SIDTipoHardware from Hardware where SIDOrganizzazione = @SIDOrganizzazione and SIDHardware = @SIDHardware", Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDHardware", SIDHardware)
                Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                    ' The hardware row supplies the workstation key for the next query and the
                    ' type used later for the node icon.
                    If Lettore.Read() Then
                        SIDPostazione = Lettore.GetGuid(0)
                        SIDTipoHardware = Lettore.GetGuid(1)
                        HardwareLetto = True
                    End If
                End Using
                ' The first reader's Using has already closed it, which lets the same connection
                ' run the workstation query.
                If HardwareLetto Then
                    Comando = New SqlClient.SqlCommand("Select DescrizionePostazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom from Postazioni where SIDOrganizzazione = @SIDOrganizzazione and SIDPostazione = @SIDPostazione", Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    Using Lettore As SqlClient.SqlDataReader = Comando.ExecuteReader()
                        If Lettore.Read() Then
                            DescrizionePostazione = Trim(Lettore.GetString(0))
                            SIDArea = Lettore.GetGuid(1)
                            SIDSito = Lettore.GetGuid(2)
                            SIDBuilding = Lettore.GetGuid(3)
                            SIDPiano = Lettore.GetGuid(4)
                            SIDRoom = Lettore.GetGuid(5)
                        End If
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' Any failure in either query marks the hardware as unread. This holds even when only
            ' the workstation query failed, so the hardware node is then drawn as ACCESSO_NEGATO
            ' in red.
            HardwareLetto = False
        End Try

        ' The position levels are added only when both the hardware and a non-empty workstation
        ' description are available. Otherwise the hardware hangs directly under the organisation.
        If HardwareLetto AndAlso DescrizionePostazione <> "" Then
            ' Each level is read on its own connection. A level that fails becomes ACCESSO_NEGATO
            ' without stopping the others, and each query filters by the whole chain of parent
            ' keys above it.
            DescrizioneArea = LeggiDescrizione("Select DescrizioneArea from Aree where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea")
            DescrizioneSito = LeggiDescrizione("Select DescrizioneSito from Siti where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito")
            DescrizioneBuilding = LeggiDescrizione("Select DescrizioneBuilding from Buildings where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding")
            DescrizionePiano = LeggiDescrizione("Select DescrizionePiano from Piani where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding and SIDPiano = @SIDPiano")
            DescrizioneRoom = LeggiDescrizione("Select DescrizioneRoom from Rooms where SIDOrganizzazione = @SIDOrganizzazione and SIDArea = @SIDArea and SIDSito = @SIDSito and SIDBuilding = @SIDBuilding and SIDPiano = @SIDPiano and SIDRoom = @SIDRoom")
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_AREA, DescrizioneArea))
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_SITO, DescrizioneSito))
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_BUILDING, DescrizioneBuilding))
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_PIANO, DescrizionePiano))
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_ROOM, DescrizioneRoom))
            Livelli.Add(New KeyValuePair(Of String, String)(Icone_internal.IMMAGINE_POSTAZIONE, DescrizionePostazione))
        End If

        ' The organisation node is always present and is the root of a single chain.
        Dim NodoPadre As New TreeNode(DescrizioneOrganizzazione)
        NodoPadre.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
        NodoPadre.SelectedImageIndex = NodoPadre.ImageIndex
        AlberoOggetto.Nodes.Add(NodoPadre)
        ' Each level is added under the previous one, and NodoPadre then moves down to it. At the
        ' end NodoPadre is the deepest node: the workstation, or the root when no levels were
        ' added.
        For Each Livello As KeyValuePair(Of String, String) In Livelli
            Dim Nodo As New TreeNode(Livello.Value)
            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Livello.Key)
            Nodo.SelectedImageIndex = Nodo.ImageIndex
            ' A node turns red when its text equals the resource string, which is what
            ' LeggiDescrizione returns for a level it could not read.
            If Livello.Value = My.Resources.ACCESSO_NEGATO Then Nodo.ForeColor = Color.Red
            NodoPadre.Nodes.Add(Nodo)
            NodoPadre = Nodo
        Next

        Dim NodoHardware As New TreeNode
        If HardwareLetto Then
            ' Called before StringaHardwareCorrente is read for the node text below, since the
            ' text is taken from that member of Icone_internal rather than from a return value.
            Icone_internal.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDHardware)
            TipoIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDTipoHardware)
            ' The icon code is used directly as the image index, whereas the levels above look up
            ' their index by key.
            NodoHardware.ImageIndex = TipoIcona
            NodoHardware.SelectedImageIndex = TipoIcona
            NodoHardware.Text = Icone_internal.StringaHardwareCorrente
        Else
            NodoHardware.Text = My.Resources.ACCESSO_NEGATO
            NodoHardware.ForeColor = Color.Red
        End If
        NodoPadre.Nodes.Add(NodoHardware)
        ' Expanded so the whole path down to the hardware is visible without clicking.
        AlberoOggetto.ExpandAll()
    End Sub

    ''' <summary>
    ''' One description by the position keys read so far; ACCESSO_NEGATO when it cannot be read.
    ''' </summary>
    Private Function LeggiDescrizione(ByVal StringaSQL As String) As String
        ' Failures of any kind, including the connection, end in the ACCESSO_NEGATO return at the
        ' bottom.
        Try
            Using Connessione As New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
                Connessione.Open()
                Dim Comando As New SqlClient.SqlCommand(StringaSQL, Connessione)
                ' All six keys are bound for every query. A query that does not reference some of
                ' them leaves those parameters unused, which is how one helper serves all five
                ' levels.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDArea", SIDArea)
                Comando.Parameters.AddWithValue("@SIDSito", SIDSito)
                Comando.Parameters.AddWithValue("@SIDBuilding", SIDBuilding)
                Comando.Parameters.AddWithValue("@SIDPiano", SIDPiano)
                Comando.Parameters.AddWithValue("@SIDRoom", SIDRoom)
                ' ExecuteScalar gives Nothing when no row matches and DBNull for a null column.
                ' Both, like an exception, fall through to ACCESSO_NEGATO, so a missing row looks
                ' the same as a denied read.
                Dim Valore As Object = Comando.ExecuteScalar()
                If Valore IsNot Nothing AndAlso Not IsDBNull(Valore) Then Return Trim(CStr(Valore))
            End Using
        Catch ex As Exception
        End Try
        Return My.Resources.ACCESSO_NEGATO
    End Function

End Class
