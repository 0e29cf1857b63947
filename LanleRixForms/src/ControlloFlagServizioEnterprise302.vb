''' <summary>
''' Shows three flag-type pickers for enterprise services, each an image combo filled from the
''' database for one organisation, plus a free-text note per flag. The host calls CaricaDati with
''' the connection details, the organisation, and the current SID and note for each flag. CaricaDati
''' refills a combo through its matching CaricaTipiFlagN loader only when needed, then sets the
''' notes and enables the combos. The three loaders differ only in table, column and combo: each
''' opens its own SqlConnection, adds a fixed "not defined" entry tagged GUID_SISTEMA and the
''' organisation's rows, and selects the entry matching the requested SID. While
''' SwControlloInCaricamento_internal is set, selection and text changes are ignored; afterwards
''' user edits raise ValoriModificati, and the host reads the results back through the read-only
''' properties.
''' </summary>
Public Class ControlloFlagServizioEnterprise302

    ''' <summary>
    ''' Raised only through ModificaValori. It carries no arguments, so handlers must read the
    ''' properties to learn the new values.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' True only between storing the parameters and enabling the combos in CaricaDati. The
    ''' SelectedIndexChanged and TextChanged handlers check it, so programmatic filling neither
    ''' raises ValoriModificati nor overwrites the stored SIDs.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Holds the caller's writability, which is combined with each load result to decide whether
    ''' that combo is enabled.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False
    ''' <summary>
    ''' Server, database and timeout stay empty or zero until CaricaDati stores them. The loaders
    ''' read them from these fields, so CaricaDati must run before a loader is called directly.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Holds the last requested or user-chosen SID for each flag. It starts at GUID_SISTEMA, the
    ''' tag of the "not defined" entry, and CaricaDati compares it with the incoming SID to decide
    ''' whether to reload.
    ''' </summary>
    Private SIDFlag1ServizioEnterpriseSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag2ServizioEnterpriseSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag3ServizioEnterpriseSelezionato_internal As Guid = GUID_SISTEMA
    ''' <summary>
    ''' Records whether the last loader call for each flag returned True. A False makes the next
    ''' CaricaDati reload that list even when the SID is unchanged, and keeps the combo disabled.
    ''' </summary>
    Private SwFlag1Caricato_internal As Boolean = False
    Private SwFlag2Caricato_internal As Boolean = False
    Private SwFlag3Caricato_internal As Boolean = False
    ''' <summary>
    ''' Supplies the item icons, which are looked up by key in ImageListDinamica.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Applies the resource captions and makes the labels transparent over the control's
    ''' background. It then sets the tab order so focus moves from combo to note for flag 1, then
    ''' flag 2, then flag 3 (indices 0 to 5).
    ''' </summary>
    Private Sub ControlloCentroCosto250_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        GlobalizzaControlli()

        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelDescrizioneFlag3.BackColor = Color.Transparent

        ' i rises by one per control, so adding a control to the chain only needs another i += 1
        ' in the right place.
        i = 0
        ImageComboFlag1ServizioEnterprise.TabIndex = i
        i += 1
        TextBoxNoteFlag1ServizioEnterprise.TabIndex = i

        i += 1
        ImageComboFlag2ServizioEnterprise.TabIndex = i
        i += 1
        TextBoxNoteFlag2ServizioEnterprise.TabIndex = i

        i += 1
        ImageComboFlag3ServizioEnterprise.TabIndex = i
        i += 1
        TextBoxNoteFlag3ServizioEnterprise.TabIndex = i

    End Sub

    ''' <summary>
    ''' Called from Load, and public so the captions can be reapplied later; each label takes its
    ''' text from My.Resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3

    End Sub

    ''' <summary>
    ''' Host entry point, which should be called before the properties are read. Connection details
    ''' are stored first because the loaders read them from fields. The loading flag then covers
    ''' both the list filling and the note assignments.
    ''' </summary>
    Public Sub CaricaDati(ByVal SwControlloScrivibile As Boolean,
                          ByVal NomeServer As String,
                          ByVal NomeDatabase As String,
                          ByVal ConnectionTimeOut As Short,
                          ByVal SIDOrganizzazione As Guid,
                          ByVal SIDFlag1ServizioEnterpriseSelezionato As Guid, ByVal NoteFlag1ServizioEnterprise As String,
                          ByVal SIDFlag2ServizioEnterpriseSelezionato As Guid, ByVal NoteFlag2ServizioEnterprise As String,
                          ByVal SIDFlag3ServizioEnterpriseSelezionato As Guid, ByVal NoteFlag3ServizioEnterprise As String)

        ' Must be stored before any loader runs, because the CaricaTipiFlagN functions read
        ' server, database, timeout and organisation from these fields rather than from
        ' parameters.
        SwControlloScrivibile_internal = SwControlloScrivibile
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' From here until the flag is cleared, selection changes caused by the loaders do not
        ' raise ValoriModificati or replace the stored SIDs with combo tags. The same holds for
        ' the note assignments below.
        SwControlloInCaricamento_internal = True

        ' The list is reloaded when it has not been loaded successfully yet or when the incoming
        ' SID differs from the stored one. Otherwise an equal SID leaves the current items and
        ' selection untouched, even if the organisation or connection details passed in have changed.
        If Not SwFlag1Caricato_internal OrElse SIDFlag1ServizioEnterpriseSelezionato_internal <> SIDFlag1ServizioEnterpriseSelezionato Then
            ' The stored SID is updated before loading. The property therefore reports the
            ' requested SID even when the loader fails, or when no row matches and the combo falls
            ' back to index 0.
            SIDFlag1ServizioEnterpriseSelezionato_internal = SIDFlag1ServizioEnterpriseSelezionato
            SwFlag1Caricato_internal = CaricaTipiFlag1ServizioEnterprise(SIDFlag1ServizioEnterpriseSelezionato)
        End If

        If Not SwFlag2Caricato_internal OrElse SIDFlag2ServizioEnterpriseSelezionato_internal <> SIDFlag2ServizioEnterpriseSelezionato Then
            SIDFlag2ServizioEnterpriseSelezionato_internal = SIDFlag2ServizioEnterpriseSelezionato
            SwFlag2Caricato_internal = CaricaTipiFlag2ServizioEnterprise(SIDFlag2ServizioEnterpriseSelezionato)
        End If

        If Not SwFlag3Caricato_internal OrElse SIDFlag3ServizioEnterpriseSelezionato_internal <> SIDFlag3ServizioEnterpriseSelezionato Then
            SIDFlag3ServizioEnterpriseSelezionato_internal = SIDFlag3ServizioEnterpriseSelezionato
            SwFlag3Caricato_internal = CaricaTipiFlag3ServizioEnterprise(SIDFlag3ServizioEnterpriseSelezionato)
        End If

        ' Assigned while the loading flag is still set, so these TextChanged events raise nothing.
        ' Unlike the lists, the notes are replaced on every call.
        TextBoxNoteFlag1ServizioEnterprise.Text = NoteFlag1ServizioEnterprise
        TextBoxNoteFlag2ServizioEnterprise.Text = NoteFlag2ServizioEnterprise
        TextBoxNoteFlag3ServizioEnterprise.Text = NoteFlag3ServizioEnterprise

        SwControlloInCaricamento_internal = False

        ' Must stay after the loaders: a successful load sets Enabled = True, so writability and
        ' the load result are applied last to have the final say. Only the combos follow this flag.
        ImageComboFlag1ServizioEnterprise.Enabled = SwControlloScrivibile_internal AndAlso SwFlag1Caricato_internal
        ImageComboFlag2ServizioEnterprise.Enabled = SwControlloScrivibile_internal AndAlso SwFlag2Caricato_internal
        ImageComboFlag3ServizioEnterprise.Enabled = SwControlloScrivibile_internal AndAlso SwFlag3Caricato_internal
    End Sub


    ''' <summary>
    ''' The single place that raises ValoriModificati; because it is public, the host can also
    ''' trigger a notification itself.
    ''' </summary>
    Public Sub ModificaValori()
        RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' Fills the first flag combo and selects the item whose tag equals the given SID. Returns True
    ''' only when both opening the connection and running the query succeed. Example: if the
    ''' requested SID matches the third returned row, items sit at 0 ("not defined"), 1, 2 and 3, so
    ''' index 3 is selected; with no match, index 0 is selected.
    ''' </summary>
    Public Function CaricaTipiFlag1ServizioEnterprise(ByVal SIDFlag1ServizioEnterpriseSelezionato As Guid) As Boolean
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim Rec As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Errore As Boolean = False
        Dim ErrMsg As String = ""
        Dim SID As Guid
        Dim Descrizione As String = ""
        Dim LocSp As lanlerix.storedprocedures.sp
        Dim Immagine As LanleRix.ImageControls.ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        ' The connection string comes from the stored server and database, and SP is built with
        ' the stored timeout.
        LocSp = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        '*** Apre la connessione
        Cn = New System.Data.SqlClient.SqlConnection(LocSp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        ' If the open fails, the whole filling block is skipped and the combo keeps its previous
        ' items. It is then disabled and the message is shown further down.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            ErrMsg = ex.Message
        End Try

        If Not Errore Then
            ' The combo is cleared only after a successful open. Enabled is set True here, but
            ' CaricaDati may override it afterwards.
            ImageComboFlag1ServizioEnterprise.Clear()
            ImageComboFlag1ServizioEnterprise.Enabled = True



            ' After a successful open, index 0 holds the "not defined" entry tagged GUID_SISTEMA.
            ' It is the selection when the requested SID is GUID_SISTEMA or matches no row.
            Immagine = New LanleRix.ImageControls.ImageControlItem
            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
            Immagine.Text = My.Resources.Flag_non_definito
            Immagine.Tag = GUID_SISTEMA
            ImageComboFlag1ServizioEnterprise.AddItem(Immagine)

            ' Indice is the position the next item will take, so IndiceSelezionato ends as the
            ' position of the matching item.
            If SIDFlag1ServizioEnterpriseSelezionato = GUID_SISTEMA Then
                IndiceSelezionato = Indice
            End If
            Indice += 1

            '*** Legge 
            SQL = "Select SIDFlag1ServizioEnterprise, DescrizioneFlag1ServizioEnterprise"
            ' GUID_SISTEMA rows are excluded because the fixed first entry already represents that
            ' SID. The rows are sorted by description, so the list order follows the database's
            ' ordering of that column.
            SQL &= " from TipiFlag1ServizioEnterprise"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDFlag1ServizioEnterprise <> @SIDSistema"
            SQL &= " order by DescrizioneFlag1ServizioEnterprise"

            Errore = False
            Cmd = New System.Data.SqlClient.SqlCommand(SQL, Cn)
            ' Both values are sent as command parameters rather than being joined into the SQL
            ' text.
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            ' A failure while running the query is caught here. It leads to the access-denied
            ' branch below instead of propagating.
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                ErrMsg = ex.Message
            End Try

            If Not Errore Then
                With Rec
                    If .HasRows Then
                        Do While .Read
                            SID = .GetGuid(0)
                            ' Descriptions are trimmed of leading and trailing spaces before they
                            ' are displayed.
                            Descrizione = Trim(.GetString(1))

                            Immagine = New LanleRix.ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Immagine.Text = Descrizione
                            Immagine.Tag = SID
                            ImageComboFlag1ServizioEnterprise.AddItem(Immagine)

                            ' If the same SID came back twice, the later index would be the one
                            ' kept.
                            If SID = SIDFlag1ServizioEnterpriseSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        Loop

                    End If
                    ' The reader is closed here, before Cn.Close below, so no reader is open when
                    ' the connection closes.
                    .Close()
                End With
            Else
                ' Used when the query fails: one untagged item with the forbidden icon and the
                ' ACCESSO_NEGATO text, selected at once. Errore stays True, so below the combo is
                ' disabled and the method returns False.
                Immagine = New LanleRix.ImageControls.ImageControlItem
                Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag1ServizioEnterprise.AddItem(Immagine)
                ImageComboFlag1ServizioEnterprise.SelectedIndex = 0
            End If

            ' Reached after both query success and query failure, so the connection opened above
            ' is closed in either case.
            Cn.Close()

        End If

        ' The selection is applied only after all items are added, so the index exists. On any
        ' failure the combo is disabled and the exception text is shown in a modal box with the
        ' Attenzione caption.
        If Not Errore Then
            ImageComboFlag1ServizioEnterprise.SelectedIndex = IndiceSelezionato
        Else
            ImageComboFlag1ServizioEnterprise.Enabled = False
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' CaricaDati stores this result as SwFlag1Caricato_internal, which drives both the retry
        ' rule and the enabling of the combo.
        Return (Not Errore)
    End Function

    ''' <summary>
    ''' Follows the same steps as the first loader, reading TipiFlag2ServizioEnterprise into the
    ''' second combo. Its result becomes SwFlag2Caricato_internal.
    ''' </summary>
    Public Function CaricaTipiFlag2ServizioEnterprise(ByVal SIDFlag2ServizioEnterpriseSelezionato As Guid) As Boolean
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim Rec As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Errore As Boolean = False
        Dim ErrMsg As String = ""
        Dim SID As Guid
        Dim Descrizione As String = ""
        Dim LocSp As lanlerix.storedprocedures.sp
        Dim Immagine As LanleRix.ImageControls.ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        LocSp = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        '*** Apre la connessione
        Cn = New System.Data.SqlClient.SqlConnection(LocSp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            ErrMsg = ex.Message
        End Try

        If Not Errore Then
            ImageComboFlag2ServizioEnterprise.Clear()
            ImageComboFlag2ServizioEnterprise.Enabled = True



            Immagine = New LanleRix.ImageControls.ImageControlItem
            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
            Immagine.Text = My.Resources.Flag_non_definito
            ' The GUID_SISTEMA tag lets a user's choice of "not defined" reach
            ' SIDFlag2ServizioEnterpriseSelezionato through SelectedIndexChanged.
            Immagine.Tag = GUID_SISTEMA
            ImageComboFlag2ServizioEnterprise.AddItem(Immagine)

            If SIDFlag2ServizioEnterpriseSelezionato = GUID_SISTEMA Then
                IndiceSelezionato = Indice
            End If
            Indice += 1

            '*** Legge 
            SQL = "Select SIDFlag2ServizioEnterprise, DescrizioneFlag2ServizioEnterprise"
            SQL &= " from TipiFlag2ServizioEnterprise"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDFlag2ServizioEnterprise <> @SIDSistema"
            SQL &= " order by DescrizioneFlag2ServizioEnterprise"

            ' From here on, Errore reflects only the outcome of running the query.
            Errore = False
            Cmd = New System.Data.SqlClient.SqlCommand(SQL, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                ErrMsg = ex.Message
            End Try

            If Not Errore Then
                With Rec
                    If .HasRows Then
                        Do While .Read
                            SID = .GetGuid(0)
                            Descrizione = Trim(.GetString(1))

                            Immagine = New LanleRix.ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Immagine.Text = Descrizione
                            Immagine.Tag = SID
                            ImageComboFlag2ServizioEnterprise.AddItem(Immagine)

                            If SID = SIDFlag2ServizioEnterpriseSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        Loop

                    End If
                    .Close()
                End With
            Else
                Immagine = New LanleRix.ImageControls.ImageControlItem
                Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag2ServizioEnterprise.AddItem(Immagine)
                ImageComboFlag2ServizioEnterprise.SelectedIndex = 0
            End If

            ' As in the other loaders, the connection is closed only on the path where it was
            ' opened.
            Cn.Close()

        End If

        If Not Errore Then
            ImageComboFlag2ServizioEnterprise.SelectedIndex = IndiceSelezionato
        Else
            ImageComboFlag2ServizioEnterprise.Enabled = False
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return (Not Errore)
    End Function

    ''' <summary>
    ''' Follows the same steps as the first loader, reading TipiFlag3ServizioEnterprise into the
    ''' third combo. Its result becomes SwFlag3Caricato_internal.
    ''' </summary>
    Public Function CaricaTipiFlag3ServizioEnterprise(ByVal SIDFlag3ServizioEnterpriseSelezionato As Guid) As Boolean
        Dim Cn As System.Data.SqlClient.SqlConnection
        Dim Cmd As System.Data.SqlClient.SqlCommand
        Dim Rec As System.Data.SqlClient.SqlDataReader = Nothing
        Dim SQL As String = ""
        Dim Errore As Boolean = False
        Dim ErrMsg As String = ""
        Dim SID As Guid
        Dim Descrizione As String = ""
        Dim LocSp As lanlerix.storedprocedures.sp
        Dim Immagine As LanleRix.ImageControls.ImageControlItem
        Dim IndiceSelezionato As Integer = 0
        Dim Indice As Integer = 0

        LocSp = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        '*** Apre la connessione
        Cn = New System.Data.SqlClient.SqlConnection(LocSp.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            ErrMsg = ex.Message
        End Try

        If Not Errore Then
            ImageComboFlag3ServizioEnterprise.Clear()
            ImageComboFlag3ServizioEnterprise.Enabled = True



            Immagine = New LanleRix.ImageControls.ImageControlItem
            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
            Immagine.Text = My.Resources.Flag_non_definito
            ' The same GUID_SISTEMA tag as in the other two combos, so "not defined" reads back
            ' identically for every flag.
            Immagine.Tag = GUID_SISTEMA
            ImageComboFlag3ServizioEnterprise.AddItem(Immagine)

            If SIDFlag3ServizioEnterpriseSelezionato = GUID_SISTEMA Then
                IndiceSelezionato = Indice
            End If
            Indice += 1

            '*** Legge 
            SQL = "Select SIDFlag3ServizioEnterprise, DescrizioneFlag3ServizioEnterprise"
            SQL &= " from TipiFlag3ServizioEnterprise"
            SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SQL &= "   and SIDFlag3ServizioEnterprise <> @SIDSistema"
            SQL &= " order by DescrizioneFlag3ServizioEnterprise"

            Errore = False
            Cmd = New System.Data.SqlClient.SqlCommand(SQL, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Rec = Cmd.ExecuteReader
            Catch ex As Exception
                Errore = True
                ErrMsg = ex.Message
            End Try

            If Not Errore Then
                With Rec
                    If .HasRows Then
                        Do While .Read
                            SID = .GetGuid(0)
                            Descrizione = Trim(.GetString(1))

                            Immagine = New LanleRix.ImageControls.ImageControlItem
                            Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_SERVIZIO_ENTERPRISE))
                            Immagine.Text = Descrizione
                            Immagine.Tag = SID
                            ImageComboFlag3ServizioEnterprise.AddItem(Immagine)

                            If SID = SIDFlag3ServizioEnterpriseSelezionato Then
                                IndiceSelezionato = Indice
                            End If
                            Indice += 1
                        Loop

                    End If
                    .Close()
                End With
            Else
                Immagine = New LanleRix.ImageControls.ImageControlItem
                Immagine.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Immagine.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag3ServizioEnterprise.AddItem(Immagine)
                ImageComboFlag3ServizioEnterprise.SelectedIndex = 0
            End If

            ' Closes the connection after both the success and the failure paths of the query.
            Cn.Close()

        End If

        If Not Errore Then
            ' If no row matched the requested SID, IndiceSelezionato is still 0 and the "not
            ' defined" entry is shown.
            ImageComboFlag3ServizioEnterprise.SelectedIndex = IndiceSelezionato
        Else
            ImageComboFlag3ServizioEnterprise.Enabled = False
            MsgBox(ErrMsg, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return (Not Errore)
    End Function
    ''' <summary>
    ''' No code runs for this combo's Load event; the combo is filled only by its loader.
    ''' </summary>
    Private Sub ImageComboFlag1ServizioEnterprise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag1ServizioEnterprise.Load

    End Sub

    ''' <summary>
    ''' ValoriModificati is raised before the new tag is stored. A handler that reads
    ''' SIDFlag1ServizioEnterpriseSelezionato during the event therefore still gets the previous
    ''' SID. Selections made during CaricaDati are ignored.
    ''' </summary>
    Private Sub ImageComboFlag1ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag1ServizioEnterprise.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

            SIDFlag1ServizioEnterpriseSelezionato_internal = ImageComboFlag1ServizioEnterprise.SelectedItem.Tag

        End If

    End Sub

    ''' <summary>
    ''' No code runs for this event; the second combo is filled only by its loader.
    ''' </summary>
    Private Sub ImageComboFlag2ServizioEnterprise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag2ServizioEnterprise.Load

    End Sub

    ''' <summary>
    ''' Follows the same rule as the first combo: the event is raised first and the new tag is
    ''' stored afterwards, only outside CaricaDati.
    ''' </summary>
    Private Sub ImageComboFlag2ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag2ServizioEnterprise.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

            SIDFlag2ServizioEnterpriseSelezionato_internal = ImageComboFlag2ServizioEnterprise.SelectedItem.Tag

        End If

    End Sub

    ''' <summary>
    ''' No code runs for this event; the third combo is filled only by its loader.
    ''' </summary>
    Private Sub ImageComboFlag3ServizioEnterprise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag3ServizioEnterprise.Load

    End Sub

    ''' <summary>
    ''' Follows the same rule as the first combo: the event is raised first and the new tag is
    ''' stored afterwards, only outside CaricaDati.
    ''' </summary>
    Private Sub ImageComboFlag3ServizioEnterprise_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag3ServizioEnterprise.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

            SIDFlag3ServizioEnterpriseSelezionato_internal = ImageComboFlag3ServizioEnterprise.SelectedItem.Tag

        End If

    End Sub

    ''' <summary>
    ''' Returns the stored SID rather than reading the combo. After CaricaDati it is the SID passed
    ''' in, even if no item matched; after a user change it is the selected item's tag.
    ''' </summary>
    Public ReadOnly Property SIDFlag1ServizioEnterpriseSelezionato As Guid
    Get
        Return (SIDFlag1ServizioEnterpriseSelezionato_internal)
    End Get
    End Property

    ''' <summary>
    ''' Read from the text box on each call, so it returns the note's current text.
    ''' </summary>
    Public ReadOnly Property NoteFlag1ServizioEnterprise As String
        Get
            Return (TextBoxNoteFlag1ServizioEnterprise.Text)
        End Get
    End Property

    ''' <summary>
    ''' Follows the same rules as the first SID property, for the second combo.
    ''' </summary>
    Public ReadOnly Property SIDFlag2ServizioEnterpriseSelezionato As Guid
        Get
            Return (SIDFlag2ServizioEnterpriseSelezionato_internal)
        End Get
    End Property

    ''' <summary>
    ''' Reads the second note's text box on each call.
    ''' </summary>
    Public ReadOnly Property NoteFlag2ServizioEnterprise As String
        Get
            Return (TextBoxNoteFlag2ServizioEnterprise.Text)
        End Get
    End Property

    ''' <summary>
    ''' Follows the same rules as the first SID property, for the third combo.
    ''' </summary>
    Public ReadOnly Property SIDFlag3ServizioEnterpriseSelezionato As Guid
        Get
            Return (SIDFlag3ServizioEnterpriseSelezionato_internal)
        End Get
    End Property

    ''' <summary>
    ''' Reads the third note's text box on each call.
    ''' </summary>
    Public ReadOnly Property NoteFlag3ServizioEnterprise As String
        Get
            Return (TextBoxNoteFlag3ServizioEnterprise.Text)
        End Get
    End Property

    ''' <summary>
    ''' Each user edit of the note raises ValoriModificati, while text set by CaricaDati raises
    ''' nothing.
    ''' </summary>
    Private Sub TextBoxNoteFlag1ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1ServizioEnterprise.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

        End If
    End Sub
    ''' <summary>
    ''' Follows the same rule for the second note.
    ''' </summary>
    Private Sub TextBoxNoteFlag2ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2ServizioEnterprise.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

        End If
    End Sub

    ''' <summary>
    ''' Follows the same rule for the third note.
    ''' </summary>
    Private Sub TextBoxNoteFlag3ServizioEnterprise_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3ServizioEnterprise.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

        End If
    End Sub

End Class
