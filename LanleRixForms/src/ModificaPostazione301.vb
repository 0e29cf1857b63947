' Implements an editor control for one station record. CaricaDati, or the Load handler, stores the
' identifiers; when a station id is present, RefreshPostazione reads its Postazioni row into
' public fields and text boxes and then fills two grids with linked stations from
' PostazioniAssistenti. User edits are trimmed into the matching public fields and reported
' through ValoriDaModificare, but only once FinestraInCaricamento is False, so filling by code
' never counts as an edit. Links are added or removed at once through the SP object, while field
' edits are only held in the public fields. InizializzaControllo must run first, since it creates
' the SP and Icone objects every database method uses.
Imports LanleRix.IconeHardware
Imports DormeNix.RemoteMethods
Imports LanleRix.ImageControls
Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Public Class ModificaPostazione301
#Region "Variabile Evento"
    ''' <summary>
    ''' Raised by ModificaValori on each user edit after loading, so the host can mark the record as
    ''' changed.
    ''' </summary>
    Public Event ValoriDaModificare()
    ''' <summary>
    ''' Raised after a double-click in either grid has switched the control to another station,
    ''' telling the host that pending edits were dropped.
    ''' </summary>
    Public Event ValoriModificatiAbbandonati()
#End Region

#Region "Variabili di stato"
    ''' <summary>
    ''' Becomes True on user edits and is reset only when the user moves to another station by
    ''' double-click; the double-click handlers ask for a second confirmation while it is True.
    ''' </summary>
    Public SwValoriModificati As Boolean = False
    ''' <summary>
    ''' Suppresses edit tracking while values are filled in by code. It starts True, so nothing
    ''' counts as an edit until Load or RefreshPostazione finishes and sets it False.
    ''' </summary>
    Private FinestraInCaricamento As Boolean = True
#End Region

#Region "Proprietà"
    ''' <summary>
    ''' Guards InizializzaControllo so that the SP, registry and icon objects are created only once
    ''' per control instance.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Date format strings copied from the ChiaviRegistro defaults during initialization.
    ''' </summary>
    Private FormatoDataOraLunga_internal As String
    Private FormatoDataLunga_internal As String
    Private FormatoDataOraBreve_internal As String
    Private FormatoDataBreve_internal As String

    Private NomeServer_internal As String
    Private NomeDataBase_internal As String
    Private ConnectionTimeOut_internal As Short
    ''' <summary>
    ''' Read once during initialization from the SP object for the configured server and database.
    ''' </summary>
    Private VersioneDataBase_internal As Version
    Private ConfigurazioneLanleRix_internal As New ConfigurazioneLanleRix

    Private ChiaviRegistro_internal As ChiaviRegistro
    Private LogiXSP_internal As SP
    Private Icone_internal As Icone

    ''' <summary>
    ''' Identifiers of the station and its location hierarchy. CaricaDati sets all of them, and
    ''' RefreshPostazione overwrites Area through Room with the values stored on the station row.
    ''' </summary>
    Public SIDOrganizzazione As Guid
    Public SIDArea As Guid
    Public SIDSito As Guid
    Public SIDBuilding As Guid
    Public SIDPiano As Guid
    Public SIDRoom As Guid
    Public SIDPostazione As Guid

    ''' <summary>
    ''' Scratch flag overwritten by every reader row in the loading methods; RefreshPostazione uses
    ''' it to choose Contenitore.
    ''' </summary>
    Private SwContenitore As Boolean
    ''' <summary>
    ''' Station type shown in ImageComboTipoPostazione; its numeric value doubles as the combo's
    ''' selected index.
    ''' </summary>
    Public Contenitore As TipoPostazioneLegacy
    ''' <summary>
    ''' Public copies of the editable values, always stored trimmed. RefreshPostazione fills them
    ''' from the database, and the TextChanged handlers keep them in step with the boxes after
    ''' loading.
    ''' </summary>
    Public DescrizionePostazione As String = ""
    Public UtenteDominioAssociato As String = ""
    Public Telefono As String = ""
    Public Telefono2 As String = ""
    Public TelefonoAbitazione As String = ""
    Public TelefonoAbitazione2 As String = ""
    Public TelefonoMobile As String = ""
    Public TelefonoFax As String = ""
    Public EMail As String = ""
    Public NotePostazione As String = ""
#End Region

#Region "Variabili private"
    ''' <summary>
    ''' Each grid reuses a single column instance. The header and error methods clear the grid's
    ''' columns before adding it again, because a column that already belongs to a grid cannot be
    ''' added a second time.
    ''' </summary>
    Private ColonnaDescrizioneAssistente As New DataGridViewImageAndTextColumn
    Private ColonnaDescrizioneAssistito As New DataGridViewImageAndTextColumn

    ''' <summary>
    ''' Column names used to look up the column index when a cell is filled, so they must match the
    ''' Name set in the header methods.
    ''' </summary>
    Private Const NOME_COLONNA_DESCRIZIONE_ASSISTENTE As String = "DescrizioneAssistente"
    Private Const NOME_COLONNA_DESCRIZIONE_ASSISTITO As String = "DescrizioneAssistito"
#End Region

    ''' <summary>
    ''' Creates the SP, registry and icon helpers and records the connection settings. Only the
    ''' first call has any effect, so later calls with a different server or database keep the
    ''' original values. Every database method and every icon lookup relies on LogiXSP_internal and
    ''' Icone_internal being set here.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ChiaviRegistro_internal = New ChiaviRegistro
            ' The SP helper gets the timeout here; it is also stored so that the station search
            ' dialog can receive it.
            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            ' The format defaults come from the registry keys object created above, so these lines
            ' must follow its construction.
            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Entry point for the host. It initializes on first use, stores the identifiers and, for a new
    ''' station (SIDPostazione equal to GUID_NULLO), empties the boxes and hides both link tabs.
    ''' Existing stations are not loaded here: the Load handler calls RefreshPostazione when the id
    ''' is set, so the identifiers must be assigned before the control is shown.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid)
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        Me.SIDOrganizzazione = Organizzazione
        Me.SIDArea = Area
        Me.SIDSito = Sito
        Me.SIDBuilding = Building
        Me.SIDPiano = Piano
        Me.SIDRoom = Room
        Me.SIDPostazione = Postazione

        ' A new station has no stored id, so it cannot have assistant or assisted links yet, and
        ' the two link tabs are removed. Nothing in this class adds them back.
        If SIDPostazione = GUID_NULLO Then
            TextBoxDescrizionePostazione.Text = ""
            TextBoxUtenteDominioAssociato.Text = ""
            TextBoxTelefono.Text = ""
            TextBoxTelefono2.Text = ""
            TextBoxTelefonoAbitazione.Text = ""
            TextBoxTelefonoAbitazione2.Text = ""
            TextBoxTelefonoMobile.Text = ""
            TextBoxTelefonoFax.Text = ""
            TextBoxEMail.Text = ""
            TextBoxNotePostazione.Text = ""

            TabControlPostazione.TabPages.Remove(TabPageAssistiti)
            TabControlPostazione.TabPages.Remove(TabPageAssistenti)
        End If
    End Sub

    ''' <summary>
    ''' Central edit notification. It is ignored while FinestraInCaricamento is True; otherwise it
    ''' sets SwValoriModificati and raises ValoriDaModificare. The event fires on every keystroke,
    ''' not only on the first change.
    ''' </summary>
    Private Sub ModificaValori()
        If Not FinestraInCaricamento Then
            SwValoriModificati = True
            RaiseEvent ValoriDaModificare()
        End If
    End Sub

    ''' <summary>
    ''' Localizes the captions, fixes the tab order and then loads data, except when running in the
    ''' designer, where no database is available.
    ''' </summary>
    Private Sub ModificaPostazione301_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim Tabulatore As Integer

        GlobalizzaControlli()

        ' Transparent label backgrounds let the container's background show through behind the
        ' captions.
        LabelTipoPostazione.BackColor = Color.Transparent
        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelTelefono2.BackColor = Color.Transparent
        LabelTelefonoAbitazione.BackColor = Color.Transparent
        LabelTelefonoAbitazione2.BackColor = Color.Transparent
        LabelTelefonoMobile.BackColor = Color.Transparent
        LabelTelefonoFax.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelNotePostazione.BackColor = Color.Transparent

        LabelDescrizioneTabellaAssistiti.BackColor = Color.Transparent
        LabelDescrizioneTabellaAssistenti.BackColor = Color.Transparent

        ' Tab order is assigned from 0 upward in the order below. The type combo gets 0, the
        ' description gets 1, and the last refresh button on the assistants tab ends at 19. The
        ' mobile and fax boxes come before the home phone boxes.
        Tabulatore = 0
        ImageComboTipoPostazione.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxDescrizionePostazione.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxUtenteDominioAssociato.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefono.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefono2.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefonoMobile.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefonoFax.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefonoAbitazione.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxTelefonoAbitazione2.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxEMail.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonInviaEMail.TabIndex = Tabulatore
        Tabulatore += 1
        TextBoxNotePostazione.TabIndex = Tabulatore
        Tabulatore += 1
        GrigliaElencoAssistiti.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAggiungiAssistito.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonRimuoviAssistito.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAggiornaTabellaAssistiti.TabIndex = Tabulatore
        Tabulatore += 1
        GrigliaElencoAssistenti.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAggiungiAssistente.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonRimuoviAssistente.TabIndex = Tabulatore
        Tabulatore += 1
        ButtonAggiornaTabellaAssistenti.TabIndex = Tabulatore

        ' An existing station is read from the database. A new one only needs the type combo
        ' filled, with the flag raised so that selecting the default item does not count as an
        ' edit.
        If Not MyBase.DesignMode Then
            If SIDPostazione <> GUID_NULLO Then
                RefreshPostazione()
            Else
                FinestraInCaricamento = True
                CaricaTipiPostazione(TipoPostazioneLegacy.POSTAZIONE)
                FinestraInCaricamento = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the description box, the same box the double-click handlers focus after
    ''' switching station.
    ''' </summary>
    Public Sub SetFocusIniziale()
        TextBoxDescrizionePostazione.Focus()
    End Sub

    ''' <summary>
    ''' Sets every tab and label caption from the resource strings. The assisted tab and its grid
    ''' caption share one string, and so do the assistants tab and its caption.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        TabPageGenerale.Text = My.Resources.Generale
        TabPageAssistiti.Text = My.Resources.Postazioni_assistite
        TabPageAssistenti.Text = My.Resources.Assistenti
        LabelTipoPostazione.Text = My.Resources.Tipo
        LabelDescrizionePostazione.Text = My.Resources.Descrizione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        LabelTelefono2.Text = My.Resources.Telefono2
        LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        LabelTelefonoFax.Text = My.Resources.Fax
        LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione2
        LabelEMail.Text = My.Resources.eMail
        LabelNotePostazione.Text = My.Resources.Note
        LabelDescrizioneTabellaAssistiti.Text = My.Resources.Postazioni_assistite
        LabelDescrizioneTabellaAssistenti.Text = My.Resources.Assistenti
    End Sub

    ''' <summary>
    ''' Fills GrigliaElencoAssistenti with the stations that assist the current one. It takes the
    ''' PostazioniAssistenti rows whose SIDPostazione is the current station and joins them to
    ''' Postazioni on the assistant id to get type and description, sorted by description. If the
    ''' connection or the query fails, the grid is replaced by a single red error row and disabled.
    ''' </summary>
    Public Sub CaricaAssistenti()
        Dim CConn As SqlConnection
        Dim CCom As SqlCommand
        Dim CRead As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""
        Dim SIDPostazioneAssistenteDataReader As Guid
        Dim DescrizioneAssistenteDataReader As String = ""

        ' The connection string comes from the SP helper, so InizializzaControllo must have run
        ' first.
        CConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CConn.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            ' The column order here fixes the reader ordinals below: 0 is the assistant id, 1 the
            ' container flag and 2 the description. The join also matches on organization, so
            ' links are resolved within one organization.
            SQL = "Select PostazioniAssistenti.SIDPostazioneAssistente, Postazioni.Contenitore, Postazioni.DescrizionePostazione"
            SQL += " from PostazioniAssistenti"
            SQL += " inner join Postazioni"
            SQL += "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            SQL += "   and PostazioniAssistenti.SIDPostazioneAssistente = Postazioni.SIDPostazione"
            SQL += " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and PostazioniAssistenti.SIDPostazione = @SIDPostazione"
            SQL += " order by Postazioni.DescrizionePostazione"

            CCom = New SqlCommand(SQL, CConn)
            ' Both ids are bound as typed parameters; @SIDPostazione carries the current station.
            CCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Try
                CRead = CCom.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Not Errore Then
                ' The header is rebuilt before reading, so old rows or a previous error row are
                ' cleared and the grid is enabled again, even when the query returns no rows.
                AggiungiTestataTabellaAssistenti()
                With CRead
                    If .HasRows Then
                        Do While .Read
                            SIDPostazioneAssistenteDataReader = .GetGuid(0)
                            SwContenitore = .GetBoolean(1)
                            ' Trim strips surrounding spaces, so for example 'Desk 4   ' is shown
                            ' as 'Desk 4'.
                            DescrizioneAssistenteDataReader = Trim(.GetString(2))
                            AggiungiRigaTabellaAssistenti(SIDPostazioneAssistenteDataReader, SwContenitore, DescrizioneAssistenteDataReader)
                        Loop
                    End If
                    .Close()
                End With
            Else
                AggiungiTestataTabellaAssistentiAccessoNegato(DescrizioneErrore)
            End If

            ' Reached both after a successful read and after a failed query, so the opened
            ' connection is closed in either case.
            CConn.Close()
        Else
            AggiungiTestataTabellaAssistentiAccessoNegato(DescrizioneErrore)
        End If
    End Sub

    ''' <summary>
    ''' Adds one row for a station that was just linked as assistant, looking up its type and
    ''' description by id within the organization. Unlike CaricaAssistenti, it keeps the existing
    ''' rows and reports failures in a message box instead of replacing the grid.
    ''' </summary>
    Public Sub AggiungiPostazioneATabellaAssistenti(ByVal SIDPostazioneAssistente As Guid)
        Dim CConn As SqlConnection
        Dim CCom As SqlCommand
        Dim CRead As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneAssistenteDataReader As String = ""

        CConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CConn.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            ' Reader ordinals: 0 is the container flag, 1 is the description.
            SQL = "Select Contenitore, DescrizionePostazione"
            SQL += " from Postazioni"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDPostazione = @SIDPostazione"

            CCom = New SqlCommand(SQL, CConn)
            CCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneAssistente)
            Try
                CRead = CCom.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Not Errore Then
                With CRead
                    ' Only the first row is used. If the id has no row, the grid stays unchanged
                    ' and no message is shown.
                    If .HasRows Then
                        .Read()
                        SwContenitore = .GetBoolean(0)
                        DescrizioneAssistenteDataReader = Trim(.GetString(1))
                        AggiungiRigaTabellaAssistenti(SIDPostazioneAssistente, SwContenitore, DescrizioneAssistenteDataReader)
                    End If
                    .Close()
                End With
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            CConn.Close()
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of CaricaAssistenti for the opposite direction. It lists the stations the current one
    ''' assists: PostazioniAssistenti rows whose SIDPostazioneAssistente is the current station,
    ''' joined to Postazioni on SIDPostazione. Errors replace the assisted grid with the red error
    ''' row.
    ''' </summary>
    Public Sub CaricaAssistiti()
        Dim CConn As SqlConnection
        Dim CCom As SqlCommand
        Dim CRead As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""
        Dim SIDPostazioneAssistitoDataReader As Guid
        Dim DescrizioneAssistitoDataReader As String = ""

        CConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CConn.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            ' Here column 0 is the assisted station id, and @SIDPostazione is matched against the
            ' assistant column, the reverse of CaricaAssistenti.
            SQL = "Select PostazioniAssistenti.SIDPostazione, Postazioni.Contenitore, Postazioni.DescrizionePostazione"
            SQL += " from PostazioniAssistenti"
            SQL += " inner join Postazioni"
            SQL += "   on PostazioniAssistenti.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
            SQL += "   and PostazioniAssistenti.SIDPostazione = Postazioni.SIDPostazione"
            SQL += " where PostazioniAssistenti.SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and PostazioniAssistenti.SIDPostazioneAssistente = @SIDPostazione"
            SQL += " order by Postazioni.DescrizionePostazione"

            CCom = New SqlCommand(SQL, CConn)
            CCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Try
                CRead = CCom.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Not Errore Then
                ' Same reset as in CaricaAssistenti: the header is built first, then one row is
                ' added per link.
                AggiungiTestataTabellaAssistiti()
                With CRead
                    If .HasRows Then
                        Do While .Read
                            SIDPostazioneAssistitoDataReader = .GetGuid(0)
                            SwContenitore = .GetBoolean(1)
                            DescrizioneAssistitoDataReader = Trim(.GetString(2))
                            AggiungiRigaTabellaAssistiti(SIDPostazioneAssistitoDataReader, SwContenitore, DescrizioneAssistitoDataReader)
                        Loop
                    End If
                    .Close()
                End With
            Else
                AggiungiTestataTabellaAssistitiAccessoNegato(DescrizioneErrore)
            End If

            CConn.Close()
        Else
            AggiungiTestataTabellaAssistitiAccessoNegato(DescrizioneErrore)
        End If
    End Sub

    ''' <summary>
    ''' Same single-row lookup as AggiungiPostazioneATabellaAssistenti, appending to the assisted
    ''' grid. It is called after the link has been stored, so a failure here leaves the link saved
    ''' but not shown until the grid is reloaded.
    ''' </summary>
    Public Sub AggiungiPostazioneATabellaAssistiti(ByVal SIDPostazioneAssistito As Guid)
        Dim CConn As SqlConnection
        Dim CCom As SqlCommand
        Dim CRead As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""
        Dim DescrizioneAssistitoDataReader As String = ""

        CConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CConn.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            SQL = "Select Contenitore, DescrizionePostazione"
            SQL += " from Postazioni"
            SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL += "   and SIDPostazione = @SIDPostazione"

            CCom = New SqlCommand(SQL, CConn)
            CCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            CCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazioneAssistito)
            Try
                CRead = CCom.ExecuteReader
            Catch ex As Exception
                Errore = True
                DescrizioneErrore = ex.Message
            End Try
            If Not Errore Then
                With CRead
                    If .HasRows Then
                        .Read()
                        SwContenitore = .GetBoolean(0)
                        DescrizioneAssistitoDataReader = Trim(.GetString(1))
                        AggiungiRigaTabellaAssistiti(SIDPostazioneAssistito, SwContenitore, DescrizioneAssistitoDataReader)
                    End If
                    .Close()
                End With
            Else
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
            CConn.Close()
        Else
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Resets the assisted grid to one image-and-text column and enables it. It runs before rows
    ''' are loaded and also undoes the disabled state left by the error variant.
    ''' </summary>
    Private Sub AggiungiTestataTabellaAssistiti()
        With GrigliaElencoAssistiti
            .Columns.Clear()
            .Rows.Clear()

            With ColonnaDescrizioneAssistito
                ' The 400 minimum width stays on the reused column object, so it still applies if
                ' the error variant re-adds the column later without setting a width.
                .MinimumWidth = 400
                .ValueType = "".GetType
                ' FontStyle.Regular is 0, so Or-ing it keeps the grid's own style; the cell font
                ' is built from the grid font.
                .DefaultCellStyle.Font = New Font(GrigliaElencoAssistiti.Font, GrigliaElencoAssistiti.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Postazione
                .Name = NOME_COLONNA_DESCRIZIONE_ASSISTITO
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                ' Automatic sorting lets the user reorder rows by clicking the header; the query's
                ' description order is only the starting order.
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            .Columns.Add(ColonnaDescrizioneAssistito)

            ' Resizing runs here on the empty grid and again after each added row.
            .AutoResizeColumns()
            .AutoResizeRows()

            Me.GrigliaElencoAssistiti.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Same as the assisted header, but for GrigliaElencoAssistenti and its own column object.
    ''' </summary>
    Private Sub AggiungiTestataTabellaAssistenti()
        With GrigliaElencoAssistenti
            .Columns.Clear()
            .Rows.Clear()

            With ColonnaDescrizioneAssistente
                .MinimumWidth = 400
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GrigliaElencoAssistenti.Font, GrigliaElencoAssistenti.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Postazione
                .Name = NOME_COLONNA_DESCRIZIONE_ASSISTENTE
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            .Columns.Add(ColonnaDescrizioneAssistente)

            .AutoResizeColumns()
            .AutoResizeRows()

            Me.GrigliaElencoAssistenti.Enabled = True
        End With
    End Sub

    ''' <summary>
    ''' Appends one row. The Tag keeps the linked station id for the remove and double-click
    ''' handlers, and the cell shows the description with the plain or container icon depending on
    ''' SwContenitore. The column is found by name, so the header must have been built first.
    ''' </summary>
    Private Sub AggiungiRigaTabellaAssistiti(ByVal SIDPostazioneAssistito As Guid, ByVal SwContenitore As Boolean, ByVal DescrizioneAssistito As String)
        Dim Indice As Integer
        Dim Cella As DataGridViewImageAndTextCell
        Dim Icone As New Icone
        With GrigliaElencoAssistiti
            Indice = .Rows.Add()
            ' The Tag is the only place the id is kept. Rows without a Tag, such as the error row,
            ' are skipped by the remove handler.
            .Rows(Indice).Tag = New OggettoPostazioneAssistenteAssistito(SIDPostazioneAssistito)
            ' The cell is typed as DataGridViewImageAndTextCell so that Testo and Immagine can be
            ' set on it.
            Cella = GrigliaElencoAssistiti(.Columns(NOME_COLONNA_DESCRIZIONE_ASSISTITO).Index, Indice)
            Cella.Testo = DescrizioneAssistito
            If Not SwContenitore Then
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
            Else
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
            End If
            .AutoResizeRows()
            .AutoResizeColumns()
        End With
    End Sub

    ''' <summary>
    ''' Same as AggiungiRigaTabellaAssistiti, for the assistants grid.
    ''' </summary>
    Private Sub AggiungiRigaTabellaAssistenti(ByVal SIDPostazioneAssistente As Guid, ByVal SwContenitore As Boolean, ByVal DescrizioneAssistente As String)
        Dim Indice As Integer
        Dim Cella As DataGridViewImageAndTextCell
        Dim Icone As New Icone
        With GrigliaElencoAssistenti
            Indice = .Rows.Add()
            .Rows(Indice).Tag = New OggettoPostazioneAssistenteAssistito(SIDPostazioneAssistente)
            Cella = GrigliaElencoAssistenti(.Columns(NOME_COLONNA_DESCRIZIONE_ASSISTENTE).Index, Indice)
            Cella.Testo = DescrizioneAssistente
            If Not SwContenitore Then
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE)
            Else
                Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE)
            End If
            .AutoResizeRows()
            .AutoResizeColumns()
        End With
    End Sub

    ''' <summary>
    ''' Replaces the assisted grid's contents with one red row holding StringaErrore and the
    ''' forbidden-station icon, under the Errore resource as header. It then disables the grid until
    ''' the next successful load enables it again.
    ''' </summary>
    Private Sub AggiungiTestataTabellaAssistitiAccessoNegato(ByVal StringaErrore As String)
        Dim RigaCorrente As Integer
        Dim Cella As DataGridViewImageAndTextCell
        Dim Icone As New Icone
        With GrigliaElencoAssistiti
            .Columns.Clear()
            .Rows.Clear()

            With ColonnaDescrizioneAssistito
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GrigliaElencoAssistiti.Font, GrigliaElencoAssistiti.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Errore
                .Name = NOME_COLONNA_DESCRIZIONE_ASSISTITO
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            .Columns.Add(ColonnaDescrizioneAssistito)

            ' This row gets no Tag, so ButtonRimuoviAssistito ignores it even when it is current.
            RigaCorrente = .Rows.Add
            Dim Riga As DataGridViewRow = .Rows.Item(RigaCorrente)

            Cella = GrigliaElencoAssistiti(.Columns(NOME_COLONNA_DESCRIZIONE_ASSISTITO).Index, RigaCorrente)
            Cella.Style.ForeColor = Color.Red
            Cella.Testo = StringaErrore
            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

            .AutoResizeColumns()
            Me.GrigliaElencoAssistiti.Enabled = False
        End With
    End Sub

    ''' <summary>
    ''' Same error display, for the assistants grid.
    ''' </summary>
    Private Sub AggiungiTestataTabellaAssistentiAccessoNegato(ByVal StringaErrore As String)
        Dim RigaCorrente As Integer
        Dim Cella As DataGridViewImageAndTextCell
        Dim Icone As New Icone
        With GrigliaElencoAssistenti
            .Columns.Clear()
            .Rows.Clear()

            With ColonnaDescrizioneAssistente
                .ValueType = "".GetType
                .DefaultCellStyle.Font = New Font(GrigliaElencoAssistenti.Font, GrigliaElencoAssistenti.Font.Style Or FontStyle.Regular)
                .HeaderText = My.Resources.Errore
                .Name = NOME_COLONNA_DESCRIZIONE_ASSISTENTE
                .Visible = True
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
                .SortMode = DataGridViewColumnSortMode.Automatic
            End With
            .Columns.Add(ColonnaDescrizioneAssistente)

            RigaCorrente = .Rows.Add
            Dim Riga As DataGridViewRow = .Rows.Item(RigaCorrente)

            Cella = GrigliaElencoAssistenti(.Columns(NOME_COLONNA_DESCRIZIONE_ASSISTENTE).Index, RigaCorrente)
            Cella.Style.ForeColor = Color.Red
            Cella.Testo = StringaErrore
            Cella.Immagine = Icone_internal.ImageListDinamica.Images(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

            .AutoResizeColumns()
            Me.GrigliaElencoAssistenti.Enabled = False
        End With
    End Sub

    ''' <summary>
    ''' Loads the current station from Postazioni into the public fields and boxes, selects its type
    ''' and reloads both link grids. FinestraInCaricamento stays True for the whole method, so none
    ''' of the text assignments raise ValoriDaModificare; it becomes False only at the end. A
    ''' missing row or a database error shows a message and falls back to an empty plain station.
    ''' </summary>
    Public Sub RefreshPostazione()
        Dim CConn As SqlConnection
        Dim CCom As SqlCommand
        Dim CRead As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim DescrizioneErrore As String = ""
        Dim SQL As String = ""

        FinestraInCaricamento = True

        CConn = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            CConn.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        ' Reader ordinals used below: 0-4 are the location ids, 5 the container flag, 6 the
        ' description, 7 Telefono, 8 Telefono2, 9 mobile, 10 fax, 11-12 the home phones, 13 email,
        ' 14 user name and 15 notes. This order differs from the text box order, so any change
        ' here must be mirrored in the Get calls.
        SQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
        SQL += " Contenitore, DescrizionePostazione, Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
        ' suser_sname is evaluated by SQL Server and turns the stored security identifier into a
        ' login name before it reaches the reader.
        SQL += " EMail, suser_sname(SIDUtenteDominioAssociato), NotePostazione"
        SQL += " from Postazioni"
        SQL += " where SIDOrganizzazione = @SIDOrganizzazione"
        SQL += "   and SIDPostazione = @SIDPostazione"

        CCom = New SqlCommand(SQL, CConn)
        CCom.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
        CCom.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
        Try
            CRead = CCom.ExecuteReader
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try
        If Not Errore Then
            With CRead
                If .HasRows Then
                    .Read()
                    ' The location ids are taken from the station row, overriding whatever the
                    ' host passed to CaricaDati.
                    SIDArea = .GetGuid(0)
                    SIDSito = .GetGuid(1)
                    SIDBuilding = .GetGuid(2)
                    SIDPiano = .GetGuid(3)
                    SIDRoom = .GetGuid(4)
                    SwContenitore = .GetBoolean(5)
                    If Not SwContenitore Then
                        Contenitore = TipoPostazioneLegacy.POSTAZIONE
                    Else
                        Contenitore = TipoPostazioneLegacy.POSTAZIONE_CONTENITORE
                    End If
                    DescrizionePostazione = Trim(.GetString(6))
                    Telefono = Trim(.GetString(7))
                    Telefono2 = Trim(.GetString(8))
                    TelefonoMobile = Trim(.GetString(9))
                    TelefonoFax = Trim(.GetString(10))
                    TelefonoAbitazione = Trim(.GetString(11))
                    TelefonoAbitazione2 = Trim(.GetString(12))
                    EMail = Trim(.GetString(13))
                    ' GetString throws on a NULL value, and the Catch maps that, or any other read
                    ' failure, to an empty string. Columns 14 and 15 are the only ones read this
                    ' way.
                    Try
                        UtenteDominioAssociato = Trim(.GetString(14))
                    Catch
                        UtenteDominioAssociato = ""
                    End Try
                    Try
                        NotePostazione = Trim(.GetString(15))
                    Catch
                        NotePostazione = ""
                    End Try

                    If Trim(EMail) <> "" Then
                        ButtonInviaEMail.Enabled = True
                    End If
                Else
                    ' No row matches the organization and id, so the user is warned and the fields
                    ' are reset; the boxes below then show an empty plain station.
                    MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    Contenitore = TipoPostazioneLegacy.POSTAZIONE
                    DescrizionePostazione = ""
                    UtenteDominioAssociato = ""
                    Telefono = ""
                    Telefono2 = ""
                    TelefonoAbitazione = ""
                    TelefonoAbitazione2 = ""
                    TelefonoMobile = ""
                    TelefonoFax = ""
                    EMail = ""
                    NotePostazione = ""
                End If
                .Close()
            End With
            CConn.Close()
        Else
            ' The reader was never opened on this path, so only the connection needs closing.
            CConn.Close()
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Contenitore = TipoPostazioneLegacy.POSTAZIONE
            DescrizionePostazione = ""
            UtenteDominioAssociato = ""
            Telefono = ""
            Telefono2 = ""
            TelefonoAbitazione = ""
            TelefonoAbitazione2 = ""
            TelefonoMobile = ""
            TelefonoFax = ""
            EMail = ""
            NotePostazione = ""
        End If

        ' The type combo is filled before the boxes. Its SelectedIndexChanged handler ignores the
        ' selection because the loading flag is still set.
        CaricaTipiPostazione(Contenitore)

        TextBoxDescrizionePostazione.Text = DescrizionePostazione
        TextBoxUtenteDominioAssociato.Text = UtenteDominioAssociato
        TextBoxTelefono.Text = Telefono
        TextBoxTelefono2.Text = Telefono2
        TextBoxTelefonoAbitazione.Text = TelefonoAbitazione
        TextBoxTelefonoAbitazione2.Text = TelefonoAbitazione2
        TextBoxTelefonoMobile.Text = TelefonoMobile
        TextBoxTelefonoFax.Text = TelefonoFax
        TextBoxEMail.Text = EMail
        TextBoxNotePostazione.Text = NotePostazione
        ' The send button follows the loaded email: it is enabled only when the trimmed address is
        ' not empty.
        If Trim(EMail) = "" Then
            ButtonInviaEMail.Enabled = False
        Else
            ButtonInviaEMail.Enabled = True
        End If

        ' Both grids are reloaded for the current SIDPostazione, each over its own connection.
        CaricaAssistiti()
        CaricaAssistenti()

        ' From here on, changes in the boxes count as user edits.
        FinestraInCaricamento = False
    End Sub

    ''' <summary>
    ''' Rebuilds the two-item type combo and selects TipoPostazione. The enum value is used directly
    ''' as SelectedIndex, which relies on the plain station item being added first (index 0, Tag 0)
    ''' and the container item second (index 1, Tag 1). SelectedIndexChanged converts the index back
    ''' the same way.
    ''' </summary>
    Public Sub CaricaTipiPostazione(ByVal TipoPostazione As TipoPostazioneLegacy)
        Dim OCIC As ImageControlItem

        ImageComboTipoPostazione.Items.Clear()
        OCIC = New ImageControlItem
        ' The image is found through IndexOfKey, the same key the grids use for the plain station
        ' icon.
        OCIC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE))
        OCIC.Text = My.Resources.Postazione
        OCIC.Tag = 0
        ImageComboTipoPostazione.AddItem(OCIC)
        OCIC = New ImageControlItem
        OCIC.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_CONTENITORE))
        OCIC.Text = My.Resources.Postazione_contenitore
        OCIC.Tag = 1
        ImageComboTipoPostazione.AddItem(OCIC)

        ImageComboTipoPostazione.SelectedIndex = TipoPostazione
    End Sub

    ''' <summary>
    ''' Stores the chosen index back into Contenitore. For example, selecting the second item gives
    ''' 1, the container type under the item order set in CaricaTipiPostazione.
    ''' </summary>
    Private Sub ImageComboTipoPostazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboTipoPostazione.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            Contenitore = ImageComboTipoPostazione.SelectedIndex
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Every box handler follows one pattern: after loading, it stores the trimmed text in the
    ''' matching public field and calls ModificaValori. The box keeps any surrounding spaces and
    ''' only the field is trimmed, so typing '  Desk 4 ' stores 'Desk 4'.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Not FinestraInCaricamento Then
            DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxUtenteDominioAssociato_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUtenteDominioAssociato.TextChanged
        If Not FinestraInCaricamento Then
            UtenteDominioAssociato = Trim(TextBoxUtenteDominioAssociato.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefono_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        If Not FinestraInCaricamento Then
            Telefono = Trim(TextBoxTelefono.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefono2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefono2.TextChanged
        If Not FinestraInCaricamento Then
            Telefono2 = Trim(TextBoxTelefono2.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoAbitazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione.TextChanged
        If Not FinestraInCaricamento Then
            TelefonoAbitazione = Trim(TextBoxTelefonoAbitazione.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoAbitazione2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoAbitazione2.TextChanged
        If Not FinestraInCaricamento Then
            TelefonoAbitazione2 = Trim(TextBoxTelefonoAbitazione2.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoMobile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoMobile.TextChanged
        If Not FinestraInCaricamento Then
            TelefonoMobile = Trim(TextBoxTelefonoMobile.Text)
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefonoFax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefonoFax.TextChanged
        If Not FinestraInCaricamento Then
            TelefonoFax = Trim(TextBoxTelefonoFax.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Besides storing the value, this keeps the send button enabled only while the trimmed address
    ''' is not empty. Typing only spaces, for example, disables it.
    ''' </summary>
    Private Sub TextBoxEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        If Not FinestraInCaricamento Then
            EMail = Trim(TextBoxEMail.Text)
            If Trim(EMail) = "" Then
                ButtonInviaEMail.Enabled = False
            Else
                ButtonInviaEMail.Enabled = True
            End If
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxNotePostazione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNotePostazione.TextChanged
        If Not FinestraInCaricamento Then
            NotePostazione = Trim(TextBoxNotePostazione.Text)
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Passes a mailto URI to the shell, which opens the default mail handler with the address
    ''' filled in. The text is read from the box and trimmed here, not taken from the EMail field.
    ''' </summary>
    Private Sub ButtonInviaEMail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaEMail.Click
        If Trim(TextBoxEMail.Text) <> "" Then
            Process.Start("mailto:" & Trim(TextBoxEMail.Text))
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected assistant link after confirmation. The stored procedure receives the
    ''' current station and the assistant id in the same order ButtonAggiungiAssistente_Click uses
    ''' to create the link. The grid row is removed only when ErroreProcedura reports success, so
    ''' after a failure the grid still matches the database.
    ''' </summary>
    Private Sub ButtonRimuoviAssistente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRimuoviAssistente.Click
        Dim RispostaMessaggio As MsgBoxResult
        Dim OPPA As OggettoPostazioneAssistenteAssistito

        ' A row is acted on only when one is current and it carries a Tag, which excludes the
        ' untagged error row.
        If (GrigliaElencoAssistenti.Rows.Count > 0) AndAlso (GrigliaElencoAssistenti.CurrentRow.Index >= 0) AndAlso (GrigliaElencoAssistenti.CurrentRow.Tag IsNot Nothing) Then
            OPPA = GrigliaElencoAssistenti.Rows(GrigliaElencoAssistenti.CurrentRow.Index).Tag
            ' Cells(0) is the single description column; its value is trimmed and quoted in the
            ' confirmation text.
            RispostaMessaggio = MsgBox(My.Resources.Confermi_la_rimozione_dell_assistente & " '" & Trim(GrigliaElencoAssistenti.CurrentRow.Cells(0).Value) & "'?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            If RispostaMessaggio = MsgBoxResult.Yes Then
                LogiXSP_internal.SPPostazioneAssistenteRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDPostazione, OPPA.SIDAssistenteAssistito)
                If Not LogiXSP_internal.ErroreProcedura Then
                    MsgBox(My.Resources.La_postazione_assistente_è_stata_rimossa_correttamente, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    GrigliaElencoAssistenti.Rows.Remove(GrigliaElencoAssistenti.CurrentRow)
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid from the database, replacing locally appended rows and clearing a previous
    ''' error row if the query now succeeds.
    ''' </summary>
    Private Sub ButtonAggiornaTabellaAssistenti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaAssistenti.Click
        CaricaAssistenti()
    End Sub

    ''' <summary>
    ''' Same flow as ButtonRimuoviAssistente_Click, but the linked station is passed first and the
    ''' current station second, as ButtonAggiungiAssistito_Click does.
    ''' </summary>
    Private Sub ButtonRimuoviAssistito_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRimuoviAssistito.Click
        Dim RispostaMessaggio As MsgBoxResult
        Dim OPPA As OggettoPostazioneAssistenteAssistito

        If (GrigliaElencoAssistiti.Rows.Count > 0) AndAlso (GrigliaElencoAssistiti.CurrentRow.Index >= 0) AndAlso (GrigliaElencoAssistiti.CurrentRow.Tag IsNot Nothing) Then
            OPPA = GrigliaElencoAssistiti.Rows(GrigliaElencoAssistiti.CurrentRow.Index).Tag
            RispostaMessaggio = MsgBox(My.Resources.Confermi_la_rimozione_della_postazione_assistita & " '" & Trim(GrigliaElencoAssistiti.CurrentRow.Cells(0).Value) & "'?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione)
            If RispostaMessaggio = MsgBoxResult.Yes Then
                LogiXSP_internal.SPPostazioneAssistenteRimuovi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, OPPA.SIDAssistenteAssistito, SIDPostazione)
                If Not LogiXSP_internal.ErroreProcedura Then
                    MsgBox(My.Resources.La_postazione_assistita_è_stata_rimossa_correttamente, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    GrigliaElencoAssistiti.Rows.Remove(GrigliaElencoAssistiti.CurrentRow)
                Else
                    MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                End If
            End If
        End If
    End Sub

    Private Sub ButtonAggiornaTabellaAssistiti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiornaTabellaAssistiti.Click
        CaricaAssistiti()
    End Sub

    ''' <summary>
    ''' Opens the station search dialog for the organization; a result equal to GUID_NULLO is
    ''' treated as no selection. The chosen station is linked as assisted by the current one, and
    ''' then a single row is appended instead of reloading the grid.
    ''' </summary>
    Private Sub ButtonAggiungiAssistito_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiAssistito.Click
        Dim Ricerca As FormRicercaPostazione = New FormRicercaPostazione
        Dim SIDPostazioneSelezionata As Guid

        SIDPostazioneSelezionata = Ricerca.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione)
        If SIDPostazioneSelezionata <> GUID_NULLO Then
            ' The selected station goes in the first station position and the current station in
            ' the second; ButtonAggiungiAssistente_Click uses the reverse order.
            LogiXSP_internal.SPPostazioneAssistenteAggiungi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDPostazioneSelezionata, SIDPostazione)
            If Not LogiXSP_internal.ErroreProcedura Then
                AggiungiPostazioneATabellaAssistiti(SIDPostazioneSelezionata)
                MsgBox(My.Resources.La_postazione_assistita_è_stata_aggiunta_correttamente, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as adding an assisted station, but with the current station first and the chosen one as
    ''' its assistant.
    ''' </summary>
    Private Sub ButtonAggiungiAssistente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAggiungiAssistente.Click
        Dim Ricerca As FormRicercaPostazione = New FormRicercaPostazione
        Dim SIDPostazioneSelezionata As Guid

        SIDPostazioneSelezionata = Ricerca.ShowDialogConDati(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione)
        If SIDPostazioneSelezionata <> GUID_NULLO Then
            LogiXSP_internal.SPPostazioneAssistenteAggiungi(NomeServer_internal, NomeDataBase_internal, False, SIDOrganizzazione, SIDPostazione, SIDPostazioneSelezionata)
            If Not LogiXSP_internal.ErroreProcedura Then
                AggiungiPostazioneATabellaAssistenti(SIDPostazioneSelezionata)
                MsgBox(My.Resources.L_assistente_è_stato_aggiunto_correttamente_alla_postazione_corrente, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Else
                MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub GrigliaElencoAssistiti_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoAssistiti.CellContentClick
    End Sub

    ''' <summary>
    ''' Switches the whole control to the double-clicked assisted station after one or two
    ''' confirmations, with RispostaMessaggio carrying the decision. A first No ends it. Yes with no
    ''' pending edits proceeds. Yes with pending edits asks again and proceeds only on a second Yes.
    ''' Header double-clicks have RowIndex -1 and are ignored.
    ''' </summary>
    Private Sub GrigliaElencoAssistiti_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoAssistiti.CellDoubleClick
        Dim RispostaMessaggio As DialogResult
        Dim OPPA As OggettoPostazioneAssistenteAssistito

        If GrigliaElencoAssistiti.RowCount = 0 Then Exit Sub

        ' The current row's Tag holds the linked station id set by AggiungiRigaTabellaAssistiti.
        OPPA = GrigliaElencoAssistiti.CurrentRow.Tag
        If e.RowIndex >= 0 Then
            ' MsgBox returns a MsgBoxResult that is stored in a DialogResult; Yes has the value 6
            ' in both enums, so the comparisons below hold.
            RispostaMessaggio = MsgBox(My.Resources.Vuoi_visualizzare_la_postazione_selezionata, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
            If RispostaMessaggio = Windows.Forms.DialogResult.Yes Then
                If SwValoriModificati Then
                    RispostaMessaggio = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                End If
            End If
            If RispostaMessaggio = Windows.Forms.DialogResult.Yes Then
                ' Pending edits are discarded: the flag is cleared before the reload, and the host
                ' learns of it through ValoriModificatiAbbandonati.
                SwValoriModificati = False
                ' Only SIDPostazione changes. The organization stays the same, and
                ' RefreshPostazione replaces the location ids from the new row.
                SIDPostazione = OPPA.SIDAssistenteAssistito

                RefreshPostazione()
                CaricaAssistiti()
                CaricaAssistenti()

                TabControlPostazione.SelectTab(0)
                TextBoxDescrizionePostazione.Focus()
                RaiseEvent ValoriModificatiAbbandonati()
            End If
        End If
    End Sub

    Private Sub GrigliaElencoAssistenti_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoAssistenti.CellContentClick
    End Sub

    ''' <summary>
    ''' Same navigation as in the assisted grid, starting from a station in the assistants grid.
    ''' </summary>
    Private Sub GrigliaElencoAssistenti_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaElencoAssistenti.CellDoubleClick
        Dim RispostaMessaggio As DialogResult
        Dim OPPA As OggettoPostazioneAssistenteAssistito

        If GrigliaElencoAssistenti.RowCount = 0 Then Exit Sub

        OPPA = GrigliaElencoAssistenti.CurrentRow.Tag
        If e.RowIndex >= 0 Then
            RispostaMessaggio = MsgBox(My.Resources.Vuoi_visualizzare_la_postazione_selezionata, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
            If RispostaMessaggio = Windows.Forms.DialogResult.Yes Then
                If SwValoriModificati Then
                    RispostaMessaggio = MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Proseguendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, My.Resources.Attenzione)
                End If
            End If
            If RispostaMessaggio = Windows.Forms.DialogResult.Yes Then
                SwValoriModificati = False
                SIDPostazione = OPPA.SIDAssistenteAssistito

                RefreshPostazione()
                CaricaAssistiti()
                CaricaAssistenti()

                TabControlPostazione.SelectTab(0)
                TextBoxDescrizionePostazione.Focus()
                RaiseEvent ValoriModificatiAbbandonati()
            End If
        End If
    End Sub
End Class
