' A user control that shows three hardware flag pickers, each an image combo filled from an
' organisation-specific table, each paired with a free-text note box. CaricaDati stores the
' connection settings and the organisation, then rebuilds each combo only when the organisation or
' that flag's requested SID has changed. It then fills the notes and enables the combos according
' to the writable switch. A shared loading switch keeps these programmatic changes quiet;
' afterwards, any combo selection or note edit raises ValoriModificati. The chosen SIDs and notes
' are read back through read-only properties, and the CaricaTipi functions depend on the server,
' database, timeout and organisation fields that CaricaDati sets.
Imports LanleRix.Forms.ModuloFunzioni
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class ControlloFlagHardware302

    ''' <summary>
    ''' Raised only through ModificaValori, whenever a combo selection or a note text changes while
    ''' no load is in progress.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' True only while CaricaDati rebuilds the lists and writes the notes. The change handlers test
    ''' it so that Clear, SelectedIndex and Text assignments made by code neither raise
    ''' ValoriModificati nor overwrite the cached selected SIDs.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Read only at the end of CaricaDati to set the Enabled state of all three combos after any
    ''' reload.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False

    ''' <summary>
    ''' Server, database and timeout are passed to SP on every list load to build the connection
    ''' string. They stay empty or zero until CaricaDati has run.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    ''' <summary>
    ''' Filters every list query and is compared on each CaricaDati call to detect a change of
    ''' organisation; it starts as GUID_NULLO.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Cached selections start as GUID_SISTEMA, the same value tagged on each list's "not defined"
    ''' entry. CaricaDati compares against them to skip unneeded reloads, and the
    ''' SelectedIndexChanged handlers update them.
    ''' </summary>
    Private SIDFlag1HardwareSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag2HardwareSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag3HardwareSelezionato_internal As Guid = GUID_SISTEMA

    ''' <summary>
    ''' Source of the combo item images, which are looked up by key in its dynamic image list.
    ''' </summary>
    Private Icone_internal As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

    ''' <summary>
    ''' Sets the captions, makes the labels transparent and orders tabbing as combo then note for
    ''' each flag: combo1 0, note1 1, combo2 2, note2 3, combo3 4, note3 5.
    ''' </summary>
    Private Sub ControlloFlagHardware302_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim TabIndx As Int32 = 0

        GlobalizzaControlli()

        Me.LabelDescrizioneFlag1.BackColor = Color.Transparent
        Me.LabelDescrizioneFlag2.BackColor = Color.Transparent
        Me.LabelDescrizioneFlag3.BackColor = Color.Transparent

        TabIndx = 0

        Me.ImageComboFlag1Hardware.TabIndex = TabIndx
        TabIndx += 1
        Me.TextBoxNoteFlag1Hardware.TabIndex = TabIndx
        TabIndx += 1
        Me.ImageComboFlag2Hardware.TabIndex = TabIndx
        TabIndx += 1
        Me.TextBoxNoteFlag2Hardware.TabIndex = TabIndx
        TabIndx += 1
        Me.ImageComboFlag3Hardware.TabIndex = TabIndx
        TabIndx += 1
        Me.TextBoxNoteFlag3Hardware.TabIndex = TabIndx


    End Sub

    ''' <summary>
    ''' Public so captions can be refreshed from resources again after load; it only sets the three
    ''' label texts.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.LabelDescrizioneFlag1.Text = My.Resources.Flag1
        Me.LabelDescrizioneFlag2.Text = My.Resources.Flag2
        Me.LabelDescrizioneFlag3.Text = My.Resources.Flag3

    End Sub

    ''' <summary>
    ''' Entry point for the host: call it to show or refresh the values. The passed SIDs choose the
    ''' initial selection of each combo, and the notes replace the text box contents
    ''' unconditionally.
    ''' </summary>
    Public Sub CaricaDati(ByVal SwControlloScrivibile As Boolean _
                          , ByVal NomeServer As String _
                          , ByVal NomeDatabase As String _
                          , ByVal ConnectionTimeOut As Int16 _
                          , ByVal SIDOrganizzazione As Guid _
                          , ByVal SIDFlag1HardwareSelezionato As Guid _
                          , ByVal NoteFlag1Hardware As String _
                          , ByVal SIDFlag2HardwareSelezionato As Guid _
                          , ByVal NoteFlag2Hardware As String _
                          , ByVal SIDFlag3HardwareSelezionato As Guid _
                          , ByVal NoteFlag3Hardware As String _
                         )

        SwControlloScrivibile_internal = SwControlloScrivibile

        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        ' Compared before the stored value is overwritten. For example, a first call with a real
        ' organisation differs from the initial GUID_NULLO, so all three lists are rebuilt even
        ' when the incoming SIDs equal the GUID_SISTEMA defaults.
        Dim SwNuovaOrganizzazione As Boolean = Not SIDOrganizzazione_internal = SIDOrganizzazione

        SIDOrganizzazione_internal = SIDOrganizzazione

        ' Must be set before the reloads and note assignments and cleared only after them.
        ' Otherwise the combo handlers would raise ValoriModificati and replace the cached SIDs
        ' with whatever item the rebuild happened to select.
        SwControlloInCaricamento_internal = True

        ' The list is rebuilt for a new organisation (the first call included) or when the incoming
        ' SID differs from the stored one. Otherwise the current items and selection stay.
        If SwNuovaOrganizzazione Or Not SIDFlag1HardwareSelezionato_internal = SIDFlag1HardwareSelezionato Then

            ' Stored before loading, so the cache holds the requested SID even if no row matches
            ' it and the combo falls back to the placeholder at index 0.
            SIDFlag1HardwareSelezionato_internal = SIDFlag1HardwareSelezionato

            CaricaTipiFlag1Hardware(SIDFlag1HardwareSelezionato_internal)

        End If

        ' Same reload rule as flag 1, applied independently, so one flag can be rebuilt while the
        ' others keep their items.
        If SwNuovaOrganizzazione Or Not SIDFlag2HardwareSelezionato_internal = SIDFlag2HardwareSelezionato Then

            SIDFlag2HardwareSelezionato_internal = SIDFlag2HardwareSelezionato

            CaricaTipiFlag2Hardware(SIDFlag2HardwareSelezionato_internal)

        End If

        If SwNuovaOrganizzazione Or Not SIDFlag3HardwareSelezionato_internal = SIDFlag3HardwareSelezionato Then

            SIDFlag3HardwareSelezionato_internal = SIDFlag3HardwareSelezionato

            CaricaTipiFlag3Hardware(SIDFlag3HardwareSelezionato_internal)

        End If

        ' Notes are written whether or not any list was reloaded, still under the loading switch,
        ' so their TextChanged handlers stay silent.
        Me.TextBoxNoteFlag1Hardware.Text = NoteFlag1Hardware
        Me.TextBoxNoteFlag2Hardware.Text = NoteFlag2Hardware
        Me.TextBoxNoteFlag3Hardware.Text = NoteFlag3Hardware

        SwControlloInCaricamento_internal = False

        ' Runs last because each CaricaTipi call sets Enabled to True on a successful open and to
        ' False on failure. This assignment leaves every combo enabled exactly when the control is
        ' writable, whatever the load outcome.
        Me.ImageComboFlag1Hardware.Enabled = SwControlloScrivibile_internal
        Me.ImageComboFlag2Hardware.Enabled = SwControlloScrivibile_internal
        Me.ImageComboFlag3Hardware.Enabled = SwControlloScrivibile_internal

    End Sub

    ''' <summary>
    ''' Single place where ValoriModificati is raised; the combo and note handlers call it.
    ''' </summary>
    Public Sub ModificaValori()

        RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' Rebuilds the first combo: a "not defined" entry tagged GUID_SISTEMA, then one entry per row
    ''' of the organisation's TipiFlag1Hardware ordered by description. It selects the entry whose
    ''' tag equals the argument. Example: rows A and B with B's SID requested give items [not
    ''' defined, A, B] and index 2; an unknown SID leaves index 0. It returns True on success; on
    ''' failure it shows a message, disables the combo and returns False.
    ''' </summary>
    Public Function CaricaTipiFlag1Hardware(ByVal SIDFlag1HardwareSelezionato As Guid) As Boolean

        Dim SPServer As SP = New SP(ConnectionTimeOut_internal)

        Dim cn As SqlConnection = New SqlConnection(SPServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim cmd As SqlCommand
        Dim sql As String = ""
        Dim sqlDr As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim msgErrore As String = ""
        Dim SIDFlag1Hardware As Guid
        Dim DescrizioneFlag1Hardware As String = ""
        Dim itm As LanleRix.ImageControls.ImageControlItem

        Dim Indice As Int32 = 0
        Dim IndiceSelezionato As Int32 = 0

        ' If the connection cannot open, the combo is not cleared, so its previous items stay
        ' visible while it is disabled and the message is shown.
        Try

            cn.Open()

        Catch ex As Exception

            SwErrore = True
            msgErrore = ex.Message

        End Try

        If Not SwErrore Then

            Me.ImageComboFlag1Hardware.Clear()

            Me.ImageComboFlag1Hardware.Enabled = True

            itm = New LanleRix.ImageControls.ImageControlItem

            ' IndexOfKey finds the flag icon by key, and the index fetches the image itself; every
            ' list entry uses this same icon.
            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
            itm.Text = My.Resources.Flag_non_definito
            itm.Tag = GUID_SISTEMA

            Me.ImageComboFlag1Hardware.AddItem(itm)

            ' The placeholder is index 0, which is also the default of IndiceSelezionato, so any
            ' unmatched SID ends on it too.
            If SIDFlag1HardwareSelezionato = GUID_SISTEMA Then

                IndiceSelezionato = Indice

            End If

            Indice = Indice + 1

            sql = "Select SIDFlag1Hardware, DescrizioneFlag1Hardware"
            sql = sql & " from TipiFlag1Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Excluding the system SID keeps the placeholder as the only entry with that tag, so a
            ' stored GUID_SISTEMA row cannot appear twice.
            sql = sql & "   and SIDFlag1Hardware <> @GUIDSistema"
            sql = sql & " order by DescrizioneFlag1Hardware"

            ' Reset so that SwErrore reflects only the query that follows.
            SwErrore = False

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try

                sqlDr = cmd.ExecuteReader()

            Catch ex As Exception

                SwErrore = True
                msgErrore = ex.Message

            End Try

            If Not SwErrore Then

                With sqlDr

                    If .HasRows Then

                        While .Read

                            SIDFlag1Hardware = .GetGuid(0)

                            ' Descriptions are trimmed of surrounding spaces before display; the
                            ' tag keeps the row's SID for the handler to read back.
                            DescrizioneFlag1Hardware = Microsoft.VisualBasic.Trim(.GetString(1))

                            itm = New LanleRix.ImageControls.ImageControlItem

                            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
                            itm.Text = DescrizioneFlag1Hardware
                            itm.Tag = SIDFlag1Hardware

                            Me.ImageComboFlag1Hardware.AddItem(itm)

                            ' Match on SID; if several rows could match, the last one wins, and if
                            ' none does, the placeholder stays selected.
                            If SIDFlag1Hardware = SIDFlag1HardwareSelezionato Then

                                IndiceSelezionato = Indice

                            End If

                            Indice = Indice + 1

                        End While

                    End If

                    ' The reader is closed before cn.Close further down, releasing the connection
                    ' for closing.
                    .Close()
                    sqlDr = Nothing

                End With

            Else

                ' On a query failure the list becomes [not defined, access denied] with no tag on
                ' the second entry. Index 0 is selected, and the block below disables the combo
                ' and shows the error.
                itm = New LanleRix.ImageControls.ImageControlItem
                itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                itm.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboFlag1Hardware.AddItem(itm)

                Me.ImageComboFlag1Hardware.SelectedIndex = 0

            End If

            cn.Close()

        End If

        ' SwErrore here reflects the open or the query, whichever failed; success applies the
        ' computed selection.
        If Not SwErrore Then

            Me.ImageComboFlag1Hardware.SelectedIndex = IndiceSelezionato

        Else

            Me.ImageComboFlag1Hardware.Enabled = False

            MsgBox(msgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Same logic as CaricaTipiFlag1Hardware, but it reads TipiFlag2Hardware into the second combo
    ''' and matches against the flag 2 SID.
    ''' </summary>
    Public Function CaricaTipiFlag2Hardware(ByVal SIDFlag2HardwareSelezionato As Guid) As Boolean

        Dim SPServer As SP = New SP(ConnectionTimeOut_internal)

        Dim cn As SqlConnection = New SqlConnection(SPServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim cmd As SqlCommand
        Dim sql As String = ""
        Dim sqlDr As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim msgErrore As String = ""
        Dim SIDFlag2Hardware As Guid
        Dim DescrizioneFlag2Hardware As String = ""
        Dim itm As LanleRix.ImageControls.ImageControlItem

        Dim Indice As Int32 = 0
        Dim IndiceSelezionato As Int32 = 0

        Try

            cn.Open()

        Catch ex As Exception

            SwErrore = True
            msgErrore = ex.Message

        End Try

        If Not SwErrore Then

            Me.ImageComboFlag2Hardware.Clear()

            Me.ImageComboFlag2Hardware.Enabled = True

            itm = New LanleRix.ImageControls.ImageControlItem

            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
            itm.Text = My.Resources.Flag_non_definito
            itm.Tag = GUID_SISTEMA

            Me.ImageComboFlag2Hardware.AddItem(itm)

            ' Placeholder at index 0 selected for GUID_SISTEMA, as for flag 1.
            If SIDFlag2HardwareSelezionato = GUID_SISTEMA Then

                IndiceSelezionato = Indice

            End If

            Indice = Indice + 1

            sql = "Select SIDFlag2Hardware, DescrizioneFlag2Hardware"
            sql = sql & " from TipiFlag2Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            sql = sql & "   and SIDFlag2Hardware <> @GUIDSistema"
            sql = sql & " order by DescrizioneFlag2Hardware"

            SwErrore = False

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try

                sqlDr = cmd.ExecuteReader()

            Catch ex As Exception

                SwErrore = True
                msgErrore = ex.Message

            End Try

            If Not SwErrore Then

                With sqlDr

                    If .HasRows Then

                        While .Read

                            SIDFlag2Hardware = .GetGuid(0)

                            DescrizioneFlag2Hardware = Microsoft.VisualBasic.Trim(.GetString(1))

                            itm = New LanleRix.ImageControls.ImageControlItem

                            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
                            itm.Text = DescrizioneFlag2Hardware
                            itm.Tag = SIDFlag2Hardware

                            Me.ImageComboFlag2Hardware.AddItem(itm)

                            ' Last matching row sets the selection; with no match, index 0
                            ' remains.
                            If SIDFlag2Hardware = SIDFlag2HardwareSelezionato Then

                                IndiceSelezionato = Indice

                            End If

                            Indice = Indice + 1

                        End While

                    End If

                    .Close()
                    sqlDr = Nothing

                End With

            Else

                itm = New LanleRix.ImageControls.ImageControlItem
                itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                itm.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboFlag2Hardware.AddItem(itm)

                ' After a failed query the placeholder is selected, and the combo is disabled
                ' below.
                Me.ImageComboFlag2Hardware.SelectedIndex = 0

            End If

            cn.Close()

        End If

        If Not SwErrore Then

            Me.ImageComboFlag2Hardware.SelectedIndex = IndiceSelezionato

        Else

            Me.ImageComboFlag2Hardware.Enabled = False

            MsgBox(msgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Same logic as CaricaTipiFlag1Hardware, but it reads TipiFlag3Hardware into the third combo
    ''' and matches against the flag 3 SID.
    ''' </summary>
    Public Function CaricaTipiFlag3Hardware(ByVal SIDFlag3HardwareSelezionato As Guid) As Boolean

        Dim SPServer As SP = New SP(ConnectionTimeOut_internal)

        Dim cn As SqlConnection = New SqlConnection(SPServer.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Dim cmd As SqlCommand
        Dim sql As String = ""
        Dim sqlDr As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim msgErrore As String = ""
        Dim SIDFlag3Hardware As Guid
        Dim DescrizioneFlag3Hardware As String = ""
        Dim itm As LanleRix.ImageControls.ImageControlItem

        Dim Indice As Int32 = 0
        Dim IndiceSelezionato As Int32 = 0

        Try

            cn.Open()

        Catch ex As Exception

            SwErrore = True
            msgErrore = ex.Message

        End Try

        If Not SwErrore Then

            Me.ImageComboFlag3Hardware.Clear()

            Me.ImageComboFlag3Hardware.Enabled = True

            itm = New LanleRix.ImageControls.ImageControlItem

            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
            itm.Text = My.Resources.Flag_non_definito
            itm.Tag = GUID_SISTEMA

            Me.ImageComboFlag3Hardware.AddItem(itm)

            If SIDFlag3HardwareSelezionato = GUID_SISTEMA Then

                IndiceSelezionato = Indice

            End If

            Indice = Indice + 1

            sql = "Select SIDFlag3Hardware, DescrizioneFlag3Hardware"
            sql = sql & " from TipiFlag3Hardware"
            sql = sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The system SID is excluded so the placeholder stays the single GUID_SISTEMA entry.
            sql = sql & "   and SIDFlag3Hardware <> @GUIDSistema"
            sql = sql & " order by DescrizioneFlag3Hardware"

            SwErrore = False

            cmd = New SqlCommand(sql, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try

                sqlDr = cmd.ExecuteReader()

            Catch ex As Exception

                SwErrore = True
                msgErrore = ex.Message

            End Try

            If Not SwErrore Then

                With sqlDr

                    If .HasRows Then

                        While .Read

                            SIDFlag3Hardware = .GetGuid(0)

                            DescrizioneFlag3Hardware = Microsoft.VisualBasic.Trim(.GetString(1))

                            itm = New LanleRix.ImageControls.ImageControlItem

                            itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_HARDWARE))
                            itm.Text = DescrizioneFlag3Hardware
                            itm.Tag = SIDFlag3Hardware

                            Me.ImageComboFlag3Hardware.AddItem(itm)

                            ' Last matching row sets the selection; with no match, index 0
                            ' remains.
                            If SIDFlag3Hardware = SIDFlag3HardwareSelezionato Then

                                IndiceSelezionato = Indice

                            End If

                            Indice = Indice + 1

                        End While

                    End If

                    .Close()
                    sqlDr = Nothing

                End With

            Else

                itm = New LanleRix.ImageControls.ImageControlItem
                itm.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                itm.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboFlag3Hardware.AddItem(itm)

                Me.ImageComboFlag3Hardware.SelectedIndex = 0

            End If

            cn.Close()

        End If

        If Not SwErrore Then

            ' Applies the computed selection only after every item has been added, so the index is
            ' in range.
            Me.ImageComboFlag3Hardware.SelectedIndex = IndiceSelezionato

        Else

            Me.ImageComboFlag3Hardware.Enabled = False

            MsgBox(msgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return Not SwErrore

    End Function

    ''' <summary>
    ''' Empty handler; the combo's contents come only from CaricaTipiFlag1Hardware.
    ''' </summary>
    Private Sub ImageComboFlag1Hardware_Load(sender As Object, e As EventArgs) Handles ImageComboFlag1Hardware.Load


    End Sub

    ''' <summary>
    ''' Outside loading, it raises ValoriModificati before caching the new tag. A listener that
    ''' reads SIDFlag1HardwareSelezionato inside the event therefore sees the earlier selection.
    ''' </summary>
    Private Sub ImageComboFlag1Hardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag1Hardware.SelectedIndexChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

            SIDFlag1HardwareSelezionato_internal = Me.ImageComboFlag1Hardware.SelectedItem.Tag

        End If

    End Sub

    Private Sub ImageComboFlag2Hardware_Load(sender As Object, e As EventArgs) Handles ImageComboFlag2Hardware.Load


    End Sub

    ''' <summary>
    ''' Same as the flag 1 handler: the event is raised first, then the selected tag is cached.
    ''' </summary>
    Private Sub ImageComboFlag2Hardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag2Hardware.SelectedIndexChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

            SIDFlag2HardwareSelezionato_internal = Me.ImageComboFlag2Hardware.SelectedItem.Tag

        End If

    End Sub

    Private Sub ImageComboFlag3Hardware_Load(sender As Object, e As EventArgs) Handles ImageComboFlag3Hardware.Load


    End Sub

    ''' <summary>
    ''' Same as the flag 1 handler, applied to the third combo and its cached SID.
    ''' </summary>
    Private Sub ImageComboFlag3Hardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboFlag3Hardware.SelectedIndexChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

            SIDFlag3HardwareSelezionato_internal = Me.ImageComboFlag3Hardware.SelectedItem.Tag

        End If

    End Sub

    ''' <summary>
    ''' Returns the cached SID, not the combo's current item. This is the last user pick or the
    ''' value given to CaricaDati, even when the list lacked it.
    ''' </summary>
    Public ReadOnly Property SIDFlag1HardwareSelezionato() As Guid

        Get

            SIDFlag1HardwareSelezionato = SIDFlag1HardwareSelezionato_internal

        End Get

    End Property

    ''' <summary>
    ''' Read live from the text box, so it includes edits made after the last CaricaDati.
    ''' </summary>
    Public ReadOnly Property NoteFlag1Hardware() As String

        Get

            NoteFlag1Hardware = Me.TextBoxNoteFlag1Hardware.Text

        End Get

    End Property

    Public ReadOnly Property SIDFlag2HardwareSelezionato() As Guid

        Get

            SIDFlag2HardwareSelezionato = SIDFlag2HardwareSelezionato_internal

        End Get

    End Property

    Public ReadOnly Property NoteFlag2Hardware() As String

        Get

            NoteFlag2Hardware = Me.TextBoxNoteFlag2Hardware.Text

        End Get

    End Property

    Public ReadOnly Property SIDFlag3HardwareSelezionato() As Guid

        Get

            SIDFlag3HardwareSelezionato = SIDFlag3HardwareSelezionato_internal

        End Get

    End Property

    Public ReadOnly Property NoteFlag3Hardware() As String

        Get

            NoteFlag3Hardware = Me.TextBoxNoteFlag3Hardware.Text

        End Get

    End Property

    ''' <summary>
    ''' Note edits mark the control as modified only when they come from outside CaricaDati; its own
    ''' text assignments happen under the loading switch.
    ''' </summary>
    Private Sub TextBoxNoteFlag1Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1Hardware.TextChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

        End If

    End Sub

    Private Sub TextBoxNoteFlag2Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2Hardware.TextChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

        End If

    End Sub

    ''' <summary>
    ''' Same rule for the third note: only changes made outside loading raise ValoriModificati.
    ''' </summary>
    Private Sub TextBoxNoteFlag3Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3Hardware.TextChanged

        If Not SwControlloInCaricamento_internal Then

            ModificaValori()

        End If

    End Sub

End Class
