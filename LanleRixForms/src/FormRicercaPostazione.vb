' Shows a modal dialog where the user types part of a workstation description and picks one of the
' matching workstations, whose GUID is returned to the caller. ShowDialogConDati stores the
' server, database, timeout and organization, reads the database version once, then blocks in
' ShowDialog. Each text change reruns a search through one of two loaders, chosen by that version.
' Each loader queries up to 20 workstations and fills ListaDati with an icon, the description and
' its area, site, building, floor and room path. Double-clicking a row or pressing OK copies the
' GUID held in the selected item's Tag into ValoreRitorno and closes the form, while
' SwFormInCaricamento keeps searches from starting during setup or during another search.
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls

Public Class FormRicercaPostazione

    '----- Dichiarazioni
    Private ValoreRitorno As Guid = GUID_NULLO
    ''' <summary>
    ''' Starts True so that text events raised before Load finishes never query the database;
    ''' TextChanged ignores every event while it is set.
    ''' </summary>
    Private SwFormInCaricamento As Boolean = True
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Integer
    ''' <summary>
    ''' Read once per dialog; every search compares it with 3.5.0 to choose between the two loaders.
    ''' </summary>
    Private VersioneDatabase As Version
    Private SIDOrganizzazione As Guid

    ''' <summary>
    ''' The fields must be filled before ShowDialog because Load and every search read them; the
    ''' timeout arrives as Short, is kept as Integer and is cast back to Short for each SP instance.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid) As Guid

        Dim _SP As New SP(ConnectionTimeOut)

        Me.NomeServer = NomeServer
        Me.NomeDataBase = NomeDataBase
        Me.ConnectionTimeOut = ConnectionTimeOut
        ' Fetched before the form appears, so the version is already known when the first
        ' keystroke triggers a search.
        Me.VersioneDatabase = _SP.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDataBase)
        Me.SIDOrganizzazione = SIDOrganizzazione

        ' Blocks until the form closes, so ValoreRitorno is returned only after the user has
        ' confirmed, cancelled or closed the dialog.
        Me.ShowDialog()

        Return ValoreRitorno
    End Function


    Private Sub FormTrasferisciHardwareRicerca_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Raised again so that clearing the text box below does not start a search or clear the
        ' list through TextChanged.
        SwFormInCaricamento = True

        GlobalizzaControlli()

        LabelDescrizionePostazione.BackColor = System.Drawing.SystemColors.Control
        TextBoxDescrizionePostazione.Text = ""

        ' Tab order is text box 0, OK 1, Annulla 2, so typing starts in the search box.
        Dim _Counter As Integer = 0
        TextBoxDescrizionePostazione.TabIndex = _Counter
        _Counter += 1
        ButtonOK.TabIndex = _Counter
        _Counter += 1
        ButtonAnnulla.TabIndex = _Counter

        SwFormInCaricamento = False

    End Sub
    ''' <summary>
    ''' Loads the caption, label and button texts from the resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_postazione
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    ''' <summary>
    ''' Same selection path as OK but silent: with no item selected, the late-bound read throws, the
    ''' exception is swallowed and the form stays open.
    ''' </summary>
    Private Sub ListaDati_DoubleClick(sender As Object, e As EventArgs) Handles ListaDati.DoubleClick

        Dim _SwErrore As Boolean = False

        ' Ricerco l'elemento selezionato
        Try
            ' Tag holds the OggettoPostazione built by the loader; SIDPostazione is read from it
            ' by late binding.
            ValoreRitorno = ListaDati.SelectedItem.Tag.SIDPostazione
        Catch ex As Exception
            _SwErrore = True
        End Try

        If Not _SwErrore Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Whitespace-only text clears the list instead of querying, so an empty filter never lists the
    ''' first 20 workstations of the organization.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxDescrizionePostazione.TextChanged

        If Not SwFormInCaricamento Then
            If Trim$(TextBoxDescrizionePostazione.Text) = "" Then
                ListaDati.Items.Clear()
            Else
                ' The loaders call Application.DoEvents per row, which lets further keystrokes
                ' raise TextChanged; with the flag set those nested events are ignored, so
                ' searches never overlap. A key typed during a load starts no new search until the
                ' next change.
                SwFormInCaricamento = True

                ' Version comparison goes component by component: 3.4.9 is below 3.5.0 and uses
                ' the legacy loader. A version without a build number, such as 3.5, also counts as
                ' lower than 3.5.0, because an undefined component sorts below zero.
                If VersioneDatabase < New Version(3, 5, 0) Then
                    CaricaTabellaPostazioni301()
                Else
                    CaricaTabellaPostazioni350()
                End If

                SwFormInCaricamento = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loader for the schema where the container kind is the boolean column Contenitore. It clears
    ''' the list, opens a connection, runs the query and adds one item per row. It returns the
    ''' number of rows read, which is 0 when the connection or query fails or nothing matches.
    ''' Errors are reported by message box rather than raised.
    ''' </summary>
    Public Function CaricaTabellaPostazioni301() As Integer

        'Carica la Tabella dinamica delle Postazioni nella ListBox
        ' Output: numero delle postazioni 'caricate

        Dim _Cmd As SqlClient.SqlCommand
        Dim _Dr As SqlClient.SqlDataReader = Nothing
        Dim _Sql As String = ""
        Dim _SwErrore As Boolean
        Dim _MessaggioErrore As String = ""

        ' Dichiarazione ed istanziazione oggetto
        Dim _SP As New SP(CType(ConnectionTimeOut, Short))
        Dim _ImageList As New LanleRix.IconeHardware.Icone

        Dim _NomeArea As String = ""
        Dim _NomeSito As String = ""
        Dim _NomeBuilding As String = ""
        Dim _NomePiano As String = ""
        Dim _NomeRoom As String = ""
        Dim _SIDPostazione As Guid
        Dim _TipoPostazione As TipoPostazioneLegacy
        Dim _DescrizionePostazione As String = ""
        Dim _Counter As Integer

        ListaDati.Items.Clear()

        ' The connection string comes from SP for the server and database stored by
        ' ShowDialogConDati.
        Dim _Connection As New SqlClient.SqlConnection(_SP.StringaConnessione(NomeServer, NomeDataBase))

        ' Apro la connessione
        Try
            ' A failure here skips the query and is reported at the end of the function.
            _Connection.Open()
        Catch ex As Exception
            _SwErrore = True
            _MessaggioErrore = ex.Message
        End Try

        ' Cartterizza nome Cursore
        _Sql = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
        ' The column order is fixed: the loop reads by ordinal 0 to 12, so any change to this
        ' select list must be mirrored in the offsets below.
        _Sql &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
        _Sql &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione"
        _Sql &= " from Postazioni"
        ' Each join matches the organization and every parent GUID, so a workstation is listed
        ' only if its whole area, site, building, floor and room chain exists.
        _Sql &= " inner join Aree"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Aree.SIDArea"
        _Sql &= " inner join Siti"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Siti.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Siti.SIDSito"
        _Sql &= " inner join Buildings"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Buildings.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Buildings.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
        _Sql &= " inner join Piani"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Piani.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Piani.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
        _Sql &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
        _Sql &= " inner join Rooms"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Rooms.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Rooms.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
        _Sql &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
        _Sql &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"
        ' Rows are limited to the current organization and to areas other than GUID_SISTEMA. The
        ' description must contain the typed text anywhere, so "PC" matches "Ufficio PC 3".
        ' Results are sorted by description and capped at 20.
        _Sql &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        _Sql &= "   and Postazioni.SIDArea <> '" & GUID_SISTEMA.ToString & "'"
        _Sql &= "   and Postazioni.DescrizionePostazione like '%' + @DescrizionePostazione + '%'"
        _Sql &= " order by Postazioni.DescrizionePostazione"

        If Not _SwErrore Then

            '------------------------------------
            ' Carico la tabella delle righe
            '------------------------------------
            _Cmd = New SqlClient.SqlCommand(_Sql, _Connection)
            ' The trimmed text goes in as a parameter; because it is wrapped in % on the server
            ' side, any % or _ the user types still acts as a LIKE wildcard.
            _Cmd.Parameters.AddWithValue("@DescrizionePostazione", Trim$(TextBoxDescrizionePostazione.Text))

            ' Apro il cursore
            Try
                _Dr = _Cmd.ExecuteReader
            Catch ex As Exception
                _SwErrore = True
                _MessaggioErrore = ex.Message
            End Try

            ' Se il select è andato in errore esco subito
            If Not _SwErrore Then

                ' Carico la tabella
                Try
                With _Dr

                    If .HasRows Then

                        ' Counts rows read; it is the function's return value and stays 0 when
                        ' there are no rows.
                        _Counter = 0

                        ' DoEvents on every row keeps the dialog responsive while rows arrive;
                        ' this is why TextChanged needs the loading flag.
                        Do While .Read()

                            ' Effettuo eventi applicativi
                            Application.DoEvents()

                            _Counter += 1

                            ' Offset walks the columns in select order. Even offsets 0 to 8 are
                            ' parent GUIDs read and discarded, odd offsets 1 to 9 are their names,
                            ' 10 is SIDPostazione, 11 Contenitore and 12 the description. A NULL
                            ' in any column read throws, and the Catch below shows the message and
                            ' keeps the items already added.
                            Dim _Offset As Integer = 0
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeArea = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeSito = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeBuilding = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomePiano = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeRoom = Trim$(.GetString(_Offset))

                            _Offset += 1
                            _SIDPostazione = .GetGuid(_Offset)

                            _Offset += 1
                            ' False gives the plain workstation icon; True gives the container
                            ' icon.
                            If .GetBoolean(_Offset) = False Then
                                _TipoPostazione = TipoPostazioneLegacy.POSTAZIONE
                            Else
                                _TipoPostazione = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                            End If

                            _Offset += 1
                            _DescrizionePostazione = Trim$(.GetString(_Offset))

                            ' Carico la descrizione estesa delle postazioni che riguardano le strutture
                            Dim trItem As New ImageControls.ImageControlItem

                            Select Case _TipoPostazione
                                Case TipoPostazioneLegacy.POSTAZIONE
                                    trItem.Image = _ImageList.ImageListDinamica.Images(_ImageList.IMMAGINE_POSTAZIONE)
                                Case TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                                    trItem.Image = _ImageList.ImageListDinamica.Images(_ImageList.IMMAGINE_POSTAZIONE_CONTENITORE)
                            End Select

                            ' The Tag carries the organization and workstation GUID; OK and
                            ' double-click read SIDPostazione back from it.
                            trItem.Tag = New OggettoPostazione(SIDOrganizzazione, _SIDPostazione)

                            ' Text shape: description, then the location path in parentheses, for
                            ' example "PC01 (Nord\Milano\B1\P2\R5)".
                            trItem.Text = _DescrizionePostazione & " (" & _NomeArea & "\" & _NomeSito & "\" & _NomeBuilding & "\" & _NomePiano & "\" & _NomeRoom & ")"
                            ListaDati.AddItem(trItem)

                        Loop
                    End If
                End With
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Finally
                    ' The reader is closed whether the loop ends normally or through an exception,
                    ' before the connection is closed below.
                    _Dr.Close()
                End Try

            Else
                MsgBox(_MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            ' Reached after both a successful read and a failed ExecuteReader, so the open
            ' connection is closed on both paths.
            _Connection.Close()

        Else
            MsgBox(_MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return _Counter

    End Function

    ''' <summary>
    ''' Loader for databases from 3.5.0 on: same query and flow as the legacy loader, but column 11
    ''' is the GUID SIDTipoPostazione and the icon is looked up per workstation type.
    ''' </summary>
    Public Function CaricaTabellaPostazioni350() As Integer

        'Carica la Tabella dinamica delle Postazioni nella ListBox
        ' Output: numero delle postazioni 'caricate

        Dim _Cmd As SqlClient.SqlCommand
        Dim _Dr As SqlClient.SqlDataReader = Nothing
        Dim _Sql As String = ""
        Dim _SwErrore As Boolean
        Dim _MessaggioErrore As String = ""

        ' Dichiarazione ed istanziazione oggetto
        Dim _SP As New SP(CType(ConnectionTimeOut, Short))
        Dim _ImageList As New LanleRix.IconeHardware.Icone

        Dim _NomeArea As String = ""
        Dim _NomeSito As String = ""
        Dim _NomeBuilding As String = ""
        Dim _NomePiano As String = ""
        Dim _NomeRoom As String = ""
        Dim _SIDPostazione As Guid
        Dim _SIDTipoPostazione As Guid
        Dim _DescrizionePostazione As String = ""
        Dim _Counter As Integer

        ListaDati.Items.Clear()

        Dim _Connection As New SqlClient.SqlConnection(_SP.StringaConnessione(NomeServer, NomeDataBase))

        ' Apro la connessione
        Try
            _Connection.Open()
        Catch ex As Exception
            _SwErrore = True
            _MessaggioErrore = ex.Message
        End Try

        ' Cartterizza nome Cursore
        _Sql = "Select top 20 Postazioni.SIDArea, Aree.DescrizioneArea, Postazioni.SIDSito, Siti.DescrizioneSito,"
        _Sql &= " Postazioni.SIDBuilding, Buildings.DescrizioneBuilding, Postazioni.SIDPiano, Piani.DescrizionePiano,"
        _Sql &= " Postazioni.SIDRoom, Rooms.DescrizioneRoom, Postazioni.SIDPostazione, Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione"
        _Sql &= " from Postazioni"
        _Sql &= " inner join Aree"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Aree.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Aree.SIDArea"
        _Sql &= " inner join Siti"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Siti.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Siti.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Siti.SIDSito"
        _Sql &= " inner join Buildings"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Buildings.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Buildings.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Buildings.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Buildings.SIDBuilding"
        _Sql &= " inner join Piani"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Piani.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Piani.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Piani.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Piani.SIDBuilding"
        _Sql &= "   and Postazioni.SIDPiano = Piani.SIDPiano"
        _Sql &= " inner join Rooms"
        _Sql &= "   on Postazioni.SIDOrganizzazione = Rooms.SIDOrganizzazione"
        _Sql &= "   and Postazioni.SIDArea = Rooms.SIDArea"
        _Sql &= "   and Postazioni.SIDSito = Rooms.SIDSito"
        _Sql &= "   and Postazioni.SIDBuilding = Rooms.SIDBuilding"
        _Sql &= "   and Postazioni.SIDPiano = Rooms.SIDPiano"
        _Sql &= "   and Postazioni.SIDRoom = Rooms.SIDRoom"
        _Sql &= " where Postazioni.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        _Sql &= "   and Postazioni.SIDArea <> '" & GUID_SISTEMA.ToString & "'"
        _Sql &= "   and Postazioni.DescrizionePostazione like '%' + @DescrizionePostazione + '%'"
        _Sql &= " order by Postazioni.DescrizionePostazione"

        If Not _SwErrore Then

            '------------------------------------
            ' Carico la tabella delle righe
            '------------------------------------
            _Cmd = New SqlClient.SqlCommand(_Sql, _Connection)
            ' String.Trim also strips tabs and other whitespace, whereas the Trim$ call in the
            ' legacy loader strips only spaces.
            _Cmd.Parameters.AddWithValue("@DescrizionePostazione", TextBoxDescrizionePostazione.Text.Trim)

            ' Apro il cursore
            Try
                _Dr = _Cmd.ExecuteReader
            Catch ex As Exception
                _SwErrore = True
                _MessaggioErrore = ex.Message
            End Try

            ' Se il select è andato in errore esco subito
            If Not _SwErrore Then

                ' Carico la tabella
                Try
                With _Dr

                    If .HasRows Then

                        _Counter = 0

                        Do While .Read()

                            ' Effettuo eventi applicativi
                            Application.DoEvents()

                            _Counter += 1

                            Dim _Offset As Integer = 0
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeArea = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeSito = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeBuilding = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomePiano = Trim$(.GetString(_Offset))

                            _Offset += 1
                            .GetGuid(_Offset)
                            _Offset += 1
                            _NomeRoom = Trim$(.GetString(_Offset))

                            _Offset += 1
                            _SIDPostazione = .GetGuid(_Offset)

                            _Offset += 1
                            ' Offset 11 is read here as a GUID, not as a boolean, to match the
                            ' select list of this version.
                            _SIDTipoPostazione = .GetGuid(_Offset)

                            _Offset += 1
                            _DescrizionePostazione = Trim$(.GetString(_Offset))

                            ' Carico la descrizione estesa delle postazioni che riguardano le strutture
                            Dim trItem As New ImageControls.ImageControlItem
                            ' The icon key comes from CodiceIconaDinamicaPerSIDTipoPostazione,
                            ' which is called once per row with the server, database, organization
                            ' and type GUID.
                            trItem.Image = _ImageList.ImageListDinamica.Images(_ImageList.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, SIDOrganizzazione, _SIDTipoPostazione))
                            trItem.Tag = New OggettoPostazione(SIDOrganizzazione, _SIDPostazione)

                            trItem.Text = _DescrizionePostazione & " (" & _NomeArea & "\" & _NomeSito & "\" & _NomeBuilding & "\" & _NomePiano & "\" & _NomeRoom & ")"
                            ListaDati.AddItem(trItem)

                        Loop
                    End If
                End With
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Finally
                    _Dr.Close()
                End Try

            Else
                MsgBox(_MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

            _Connection.Close()

        Else
            MsgBox(_MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return _Counter

    End Function

    ''' <summary>
    ''' With no item selected, the late-bound read throws, a message is shown and the form stays
    ''' open; otherwise the GUID is stored and the form closes.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click

        Dim _SwErrore As Boolean = False

        ' Ricerco l'elemento selezionato
        Try
            ValoreRitorno = ListaDati.SelectedItem.Tag.SIDPostazione
        Catch ex As Exception
            MsgBox(My.Resources.Nessun_valore_selezionato, MsgBoxStyle.Critical, My.Resources.Attenzione)
            _SwErrore = True
        End Try

        If Not _SwErrore Then
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' Resets the result so the caller receives GUID_NULLO; this handler does not close the form
    ''' itself.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(sender As Object, e As EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno = GUID_NULLO
    End Sub

End Class
