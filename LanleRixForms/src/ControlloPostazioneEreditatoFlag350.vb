' A user control that lets the user pick three station flags, each from an image combo box filled
' from its own per-organization lookup table, and type notes for each flag. CaricaDati stores the
' connection settings, the organization, the three preselected GUIDs and the notes. It renders
' straight away only when the base class has marked the control as to be rendered.
' RenderizzaControllo fills the three combos once per data load. The chosen GUIDs are kept in
' three private fields, and the notes are read straight from the text boxes.
' SwControlloInCaricamento_inherited is raised during loading and rendering so the change handlers
' neither overwrite the fields nor raise the base class modified event.
Imports System.Data.SqlClient
Imports System.ComponentModel

Imports LanleRix.Windows
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures

Public Class ControlloPostazioneEreditatoFlag350
    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' Selected GUID for each flag. CaricaDati sets it, the combo loaders read it to pick the
    ''' selected index, the SelectedIndexChanged handlers overwrite it, and the read-only properties
    ''' expose it. GUID_SISTEMA here means the "not defined" entry.
    ''' </summary>
    Private SIDFlag1PostazioneSelezionato_internal As Guid
    Private SIDFlag2PostazioneSelezionato_internal As Guid
    Private SIDFlag3PostazioneSelezionato_internal As Guid

    '*** *** *** *** ***
    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As Guid,
                          ByVal SIDFlag1Postazione As Guid, ByVal NoteFlag1Postazione As String,
                          ByVal SIDFlag2Postazione As Guid, ByVal NoteFlag2Postazione As String,
                          ByVal SIDFlag3Postazione As Guid, ByVal NoteFlag3Postazione As String)

        '*** *** *** ***
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Loading is raised so the TextChanged handlers fired by the note assignments below do not
        ' report a user change. Marking the data as loaded lets RenderizzaControllo proceed.
        ' Clearing the rendered flag forces the combos to be rebuilt for the new data even if the
        ' control was rendered before.
        Me.SwControlloInCaricamento_inherited = True
        Me.SwDatiCaricati_inherited = True
        Me.SwControlloRenderizzato_inherited = False

        ' The organization GUID is stored in the base class so the combo queries can filter by it.
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        SIDFlag1PostazioneSelezionato_internal = SIDFlag1Postazione
        SIDFlag2PostazioneSelezionato_internal = SIDFlag2Postazione
        SIDFlag3PostazioneSelezionato_internal = SIDFlag3Postazione

        '*** *** ***
        Me.TextBoxNoteFlag1Postazione.Text = NoteFlag1Postazione
        Me.TextBoxNoteFlag2Postazione.Text = NoteFlag2Postazione
        Me.TextBoxNoteFlag3Postazione.Text = NoteFlag3Postazione
        ' Cleared only after all three notes are assigned, so none of those assignments raises the
        ' modified event.
        Me.SwControlloInCaricamento_inherited = False

        ' Without this flag the combos stay empty and only the notes are filled until
        ' RenderizzaControllo is called.
        If Me.SwControlloDaRenderizzare_inherited Then
            RenderizzaControllo()
        End If
    End Sub

    '*** *** *** ***
    Public Overrides Sub RenderizzaControllo()
        ' The base rendering runs first, before this control sets its own loading flag.
        MyBase.RenderizzaControllo()

        ' Raised so the SelectedIndex assignments made by the combo loaders do not reach the
        ' SelectedIndexChanged handlers, which would otherwise rewrite the stored GUIDs and raise
        ' the modified event.
        Me.SwControlloInCaricamento_inherited = True

        ' If CaricaDati has not run yet, the not-initialized label is shown and no database access
        ' happens.
        If Me.SwDatiCaricati_inherited = False Then
            Me.LabelControlloNonInizializzato.Visible = True
        Else
            Me.LabelControlloNonInizializzato.Visible = False

            ' Once-per-load guard: repeated render calls do not re-query the database until
            ' CaricaDati clears the rendered flag again.
            If Me.SwControlloRenderizzato_inherited = False Then
                Me.SwControlloRenderizzato_inherited = True

                ' Shows a debug message box with the control name when SwDebug is set.
                If SwDebug Then
                    MsgBox("Render! " + Name)
                End If

                ' Each loader opens and closes its own connection. A failure in one disables only
                ' that combo.
                CaricaComboBoxFlag1Postazione()
                CaricaComboBoxFlag2Postazione()
                CaricaComboBoxFlag3Postazione()
            End If
        End If

        ' Lowered at the end, so changes made by the user from here on are tracked.
        Me.SwControlloInCaricamento_inherited = False
    End Sub

    '*** *** *** ***
    Public Overrides Sub SetFocusIniziale()
        ' After the base behaviour, focus goes to the first flag combo, which is tab index 0.
        MyBase.SetFocusIniziale()
        Me.ImageComboBoxFlag1Postazione.Focus()
    End Sub

    '*** *** *** ***
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Runs on Load: it sets the label texts from resources, makes the label backgrounds
        ' transparent and fixes the tab order.
        GlobalizzaControlli()

        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelDescrizioneFlag3.BackColor = Color.Transparent

        ' Tab order alternates combo and notes for each flag: combo1=0, notes1=1, combo2=2,
        ' notes2=3, combo3=4, notes3=5.
        Dim i As Integer = 0
        ImageComboBoxFlag1Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag1Postazione.TabIndex = i : i += 1

        ImageComboBoxFlag2Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag2Postazione.TabIndex = i : i += 1

        ImageComboBoxFlag3Postazione.TabIndex = i : i += 1
        TextBoxNoteFlag3Postazione.TabIndex = i
    End Sub

    '*** *** *** ***
    Private Sub GlobalizzaControlli()
        ' Label captions come from the project resources, so they follow the resource culture.
        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3
    End Sub

    '*** *** *** ***
    Public Sub CaricaComboBoxFlag1Postazione()
        ' Rebuilds the first combo. Index 0 is the "not defined" item, followed by the
        ' organization's flags ordered by description. The counter i tracks each row's position so
        ' the row equal to the stored GUID gets selected. If the open or the query fails, an
        ' access-denied item is added at index 1 and selected, and the combo is disabled.
        Dim FlagPostazioneConnection As SqlConnection
        Dim FlagPostazioneCommand As SqlCommand
        Dim FlagPostazioneDataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim Sql As String = ""
        Dim SIDFlagPostazione As Guid
        Dim DescrizioneFlagPostazione As String = ""
        Dim FlagPostazioneItem As ImageControlItem
        Dim i As Integer = 0

        '*** *** ***
        ImageComboBoxFlag1Postazione.Clear()
        ' Re-enabled because an earlier failed load may have disabled it.
        ImageComboBoxFlag1Postazione.Enabled = True

        '*** *** ***
        FlagPostazioneItem = New ImageControlItem()
        ' The flag icon is looked up by key in the shared dynamic image list, as it is for every
        ' database row.
        FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
        FlagPostazioneItem.Text = My.Resources.Flag_non_definito
        ' The "not defined" item is tagged GUID_SISTEMA, so choosing it stores GUID_SISTEMA in the
        ' field.
        FlagPostazioneItem.Tag = GUID_SISTEMA
        ImageComboBoxFlag1Postazione.AddItem(FlagPostazioneItem)

        '*** *** ***
        If SIDFlag1PostazioneSelezionato_internal = GUID_SISTEMA Then
            ' Here i is still 0, the position of the "not defined" item.
            ImageComboBoxFlag1Postazione.SelectedIndex = i
        End If

        '*** *** *** *** *** *** *** *** 
        FlagPostazioneConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        ' An open failure is caught and only sets SwErrore, which sends control to the
        ' access-denied branch at the end.
        Try
            FlagPostazioneConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim errore As String = ex.Message
        End Try

        '*** *** *** *** *** *** *** *** 
        If SwErrore = False Then

            '*** *** ***  *** ***
            i += 1

            ' The query is parameterized and leaves out the GUID_SISTEMA row so the "not defined"
            ' entry is not listed twice. Rows come sorted by description.
            Sql = "Select SIDFlag1Postazione, DescrizioneFlag1Postazione"
            Sql = Sql + " from TipiFlag1Postazione"
            Sql = Sql + " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql + "   and SIDFlag1Postazione <> @GUIDSistema"
            Sql = Sql + " order by DescrizioneFlag1Postazione"

            ' SwErrore is reset to false before ExecuteReader.
            SwErrore = False
            FlagPostazioneCommand = New SqlCommand(Sql, FlagPostazioneConnection)
            FlagPostazioneCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            FlagPostazioneCommand.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try
                ' A query failure is caught the same way and leads to the access-denied item.
                FlagPostazioneDataReader = FlagPostazioneCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Dim errore As String = ex.Message
            End Try

            '*** *** *** *** *** ***
            If SwErrore = False Then
                With FlagPostazioneDataReader
                    If .HasRows Then
                        ' Example: rows A, B and C with the stored GUID equal to B give the items
                        ' [not defined, A, B, C]. Here i takes the values 1, 2 and 3, so index 2
                        ' is selected. If no row matches, no index is assigned in this loop.
                        While .Read()
                            SIDFlagPostazione = .GetGuid(0)
                            ' Trim strips padding that fixed-length columns may carry.
                            DescrizioneFlagPostazione = Trim(.GetString(1))

                            FlagPostazioneItem = New ImageControlItem()
                            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
                            FlagPostazioneItem.Text = DescrizioneFlagPostazione
                            ' The Tag holds the row GUID, and the SelectedIndexChanged handler
                            ' reads it back as the selection.
                            FlagPostazioneItem.Tag = SIDFlagPostazione
                            ImageComboBoxFlag1Postazione.AddItem(FlagPostazioneItem)

                            '*** *** *** *** ***
                            If SIDFlagPostazione = SIDFlag1PostazioneSelezionato_internal Then
                                ImageComboBoxFlag1Postazione.SelectedIndex = i
                            End If

                            '*** *** *** *** ***
                            i += 1
                        End While
                    End If
                End With

                '*** *** *** *** *** ***
                FlagPostazioneDataReader.Close()
                ' The reader is closed before the connection so the connection can be closed
                ' afterwards.
                FlagPostazioneDataReader = Nothing
            Else
                FlagPostazioneItem = New ImageControlItem()
                ' Access denied: the Tag keeps the GUID passed to CaricaDati, so the stored value
                ' survives even though it cannot be shown. Index 1 is this item, since "not
                ' defined" sits at 0.
                FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
                FlagPostazioneItem.Tag = SIDFlag1PostazioneSelezionato_internal
                ImageComboBoxFlag1Postazione.AddItem(FlagPostazioneItem)
                ImageComboBoxFlag1Postazione.SelectedIndex = 1
                ' Disabling stops the user from changing a flag whose list could not be read.
                ImageComboBoxFlag1Postazione.Enabled = False
            End If

            '*** *** *** *** *** *** *** *** 
            FlagPostazioneConnection.Close()
        Else
            ' Same fallback when the connection could not be opened. No connection was opened, so
            ' there is nothing to close.
            FlagPostazioneItem = New ImageControlItem()
            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
            FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
            FlagPostazioneItem.Tag = SIDFlag1PostazioneSelezionato_internal
            ImageComboBoxFlag1Postazione.AddItem(FlagPostazioneItem)
            ImageComboBoxFlag1Postazione.SelectedIndex = 1
            ImageComboBoxFlag1Postazione.Enabled = False
        End If
    End Sub

    '*** *** *** ***
    Public Sub CaricaComboBoxFlag2Postazione()
        ' Same steps as CaricaComboBoxFlag1Postazione, using TipiFlag2Postazione and the second
        ' stored GUID. Index 0 is "not defined" and the database rows follow from index 1.
        Dim FlagPostazioneConnection As SqlConnection
        Dim FlagPostazioneCommand As SqlCommand
        Dim FlagPostazioneDataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim Sql As String = ""
        Dim SIDFlagPostazione As Guid
        Dim DescrizioneFlagPostazione As String = ""
        Dim FlagPostazioneItem As ImageControlItem
        Dim i As Integer = 0

        '*** *** ***
        ImageComboBoxFlag2Postazione.Clear()
        ' Re-enabled in case a previous failure disabled it.
        ImageComboBoxFlag2Postazione.Enabled = True

        '*** *** ***
        FlagPostazioneItem = New ImageControlItem()
        FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
        FlagPostazioneItem.Text = My.Resources.Flag_non_definito
        FlagPostazioneItem.Tag = GUID_SISTEMA
        ImageComboBoxFlag2Postazione.AddItem(FlagPostazioneItem)

        '*** *** ***
        If SIDFlag2PostazioneSelezionato_internal = GUID_SISTEMA Then
            ' Selects "not defined" when the stored GUID is GUID_SISTEMA.
            ImageComboBoxFlag2Postazione.SelectedIndex = i
        End If

        '*** *** *** *** *** *** *** *** 
        FlagPostazioneConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            FlagPostazioneConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim errore As String = ex.Message
        End Try

        '*** *** *** *** *** *** *** *** 
        If SwErrore = False Then

            '*** *** ***  *** ***
            i += 1

            ' GUID_SISTEMA is excluded because index 0 already represents it.
            Sql = "Select SIDFlag2Postazione, DescrizioneFlag2Postazione"
            Sql = Sql + " from TipiFlag2Postazione"
            Sql = Sql + " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql + "   and SIDFlag2Postazione <> @GUIDSistema"
            Sql = Sql + " order by DescrizioneFlag2Postazione"

            SwErrore = False
            FlagPostazioneCommand = New SqlCommand(Sql, FlagPostazioneConnection)
            FlagPostazioneCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            FlagPostazioneCommand.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try
                FlagPostazioneDataReader = FlagPostazioneCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Dim errore As String = ex.Message
            End Try

            '*** *** *** *** *** ***
            If SwErrore = False Then
                With FlagPostazioneDataReader
                    If .HasRows Then
                        While .Read()
                            SIDFlagPostazione = .GetGuid(0)
                            DescrizioneFlagPostazione = Trim(.GetString(1))

                            FlagPostazioneItem = New ImageControlItem()
                            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
                            FlagPostazioneItem.Text = DescrizioneFlagPostazione
                            FlagPostazioneItem.Tag = SIDFlagPostazione
                            ImageComboBoxFlag2Postazione.AddItem(FlagPostazioneItem)

                            '*** *** *** *** ***
                            If SIDFlagPostazione = SIDFlag2PostazioneSelezionato_internal Then
                                ' The current position i matches the row's combo index because
                                ' "not defined" takes index 0.
                                ImageComboBoxFlag2Postazione.SelectedIndex = i
                            End If

                            '*** *** *** *** ***
                            i += 1
                        End While
                    End If
                End With

                '*** *** *** *** ***
                FlagPostazioneDataReader.Close()
                FlagPostazioneDataReader = Nothing
            Else
                FlagPostazioneItem = New ImageControlItem()
                FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
                ' On a query failure, the stored second-flag GUID is kept in the Tag and the combo
                ' is disabled.
                FlagPostazioneItem.Tag = SIDFlag2PostazioneSelezionato_internal
                ImageComboBoxFlag2Postazione.AddItem(FlagPostazioneItem)
                ImageComboBoxFlag2Postazione.SelectedIndex = 1
                ImageComboBoxFlag2Postazione.Enabled = False
            End If

            '*** *** *** *** *** *** *** *** 
            FlagPostazioneConnection.Close()
        Else
            ' On an open failure, the same access-denied item is added at index 1 and the combo is
            ' disabled.
            FlagPostazioneItem = New ImageControlItem()
            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
            FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
            FlagPostazioneItem.Tag = SIDFlag2PostazioneSelezionato_internal
            ImageComboBoxFlag2Postazione.AddItem(FlagPostazioneItem)
            ImageComboBoxFlag2Postazione.SelectedIndex = 1
            ImageComboBoxFlag2Postazione.Enabled = False
        End If
    End Sub

    '*** *** *** ***
    Public Sub CaricaComboBoxFlag3Postazione()
        ' Same steps as CaricaComboBoxFlag1Postazione, using TipiFlag3Postazione and the third
        ' stored GUID.
        Dim FlagPostazioneConnection As SqlConnection
        Dim FlagPostazioneCommand As SqlCommand
        Dim FlagPostazioneDataReader As SqlDataReader = Nothing
        Dim SwErrore As Boolean = False
        Dim Sql As String = ""
        Dim SIDFlagPostazione As Guid
        Dim DescrizioneFlagPostazione As String = ""
        Dim FlagPostazioneItem As ImageControlItem
        Dim i As Integer = 0

        '*** *** ***
        ImageComboBoxFlag3Postazione.Clear()
        ImageComboBoxFlag3Postazione.Enabled = True

        '*** *** ***
        FlagPostazioneItem = New ImageControlItem()
        FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
        FlagPostazioneItem.Text = My.Resources.Flag_non_definito
        FlagPostazioneItem.Tag = GUID_SISTEMA
        ImageComboBoxFlag3Postazione.AddItem(FlagPostazioneItem)

        '*** *** ***
        If SIDFlag3PostazioneSelezionato_internal = GUID_SISTEMA Then
            ' Selects index 0 when the third flag is "not defined".
            ImageComboBoxFlag3Postazione.SelectedIndex = i
        End If

        '*** *** *** *** *** *** *** *** 
        FlagPostazioneConnection = New SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))

        Try
            FlagPostazioneConnection.Open()
        Catch ex As Exception
            SwErrore = True
            Dim errore As String = ex.Message
        End Try

        '*** *** *** *** *** *** *** *** 
        If SwErrore = False Then

            '*** *** ***  *** ***
            i += 1

            ' The query is filtered by organization, excludes the system row and is sorted by
            ' description.
            Sql = "Select SIDFlag3Postazione, DescrizioneFlag3Postazione"
            Sql = Sql + " from TipiFlag3Postazione"
            Sql = Sql + " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql + "   and SIDFlag3Postazione <> @GUIDSistema"
            Sql = Sql + " order by DescrizioneFlag3Postazione"

            SwErrore = False
            FlagPostazioneCommand = New SqlCommand(Sql, FlagPostazioneConnection)
            FlagPostazioneCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            FlagPostazioneCommand.Parameters.AddWithValue("@GUIDSistema", GUID_SISTEMA)

            Try
                FlagPostazioneDataReader = FlagPostazioneCommand.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                Dim errore As String = ex.Message
            End Try

            '*** *** *** *** *** ***
            If SwErrore = False Then
                With FlagPostazioneDataReader
                    If .HasRows Then
                        While .Read()
                            SIDFlagPostazione = .GetGuid(0)
                            DescrizioneFlagPostazione = Trim(.GetString(1))

                            FlagPostazioneItem = New ImageControlItem()
                            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE))
                            FlagPostazioneItem.Text = DescrizioneFlagPostazione
                            FlagPostazioneItem.Tag = SIDFlagPostazione
                            ImageComboBoxFlag3Postazione.AddItem(FlagPostazioneItem)

                            '*** *** *** *** ***
                            If SIDFlagPostazione = SIDFlag3PostazioneSelezionato_internal Then
                                ' This row matches the stored third GUID, so it becomes the
                                ' selection.
                                ImageComboBoxFlag3Postazione.SelectedIndex = i
                            End If

                            '*** *** *** *** ***
                            i += 1
                        End While
                    End If
                End With

                '*** *** *** *** *** ***
                FlagPostazioneDataReader.Close()
                FlagPostazioneDataReader = Nothing
            Else
                FlagPostazioneItem = New ImageControlItem()
                FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
                FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
                ' On a query failure, the Tag keeps the third stored GUID and the combo is
                ' disabled.
                FlagPostazioneItem.Tag = SIDFlag3PostazioneSelezionato_internal
                ImageComboBoxFlag3Postazione.AddItem(FlagPostazioneItem)
                ImageComboBoxFlag3Postazione.SelectedIndex = 1
                ImageComboBoxFlag3Postazione.Enabled = False
            End If

            '*** *** *** *** *** *** *** *** 
            FlagPostazioneConnection.Close()
        Else
            ' On an open failure, the access-denied item is added and selected at index 1, and the
            ' combo is disabled.
            FlagPostazioneItem = New ImageControlItem()
            FlagPostazioneItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FLAG_POSTAZIONE_VIETATO)
            FlagPostazioneItem.Text = My.Resources.ACCESSO_NEGATO
            FlagPostazioneItem.Tag = SIDFlag3PostazioneSelezionato_internal
            ImageComboBoxFlag3Postazione.AddItem(FlagPostazioneItem)
            ImageComboBoxFlag3Postazione.SelectedIndex = 1
            ImageComboBoxFlag3Postazione.Enabled = False
        End If
    End Sub

    '*** *** *** *** ***
    Private Sub ImageComboBoxFlag1Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboBoxFlag1Postazione.Load
    End Sub

    '*** *** *** ***
    Private Sub ImageComboBoxFlag1Postazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxFlag1Postazione.SelectedIndexChanged
        ' Only changes made while not loading are tracked. The Tag is converted to a Guid. When
        ' there is no selected item or the Tag cannot be converted, the exception is caught and
        ' the field falls back to GUID_NULLO instead of GUID_SISTEMA. The base class is then told
        ' that values changed.
        If Not SwControlloInCaricamento_inherited Then
            Try
                SIDFlag1PostazioneSelezionato_internal = ImageComboBoxFlag1Postazione.SelectedItem.Tag
            Catch ex As Exception
                SIDFlag1PostazioneSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** *** *** *** *** ***
    Private Sub TextBoxNoteFlag1Postazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1Postazione.TextChanged
        ' Note edits carry no stored state beyond the text box, so they only raise the modified
        ' notification.
        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** *** *** ***
    Private Sub ImageComboBoxFlag2Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboBoxFlag2Postazione.Load
    End Sub

    '*** *** *** ***
    Private Sub ImageComboBoxFlag2Postazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxFlag2Postazione.SelectedIndexChanged
        ' Same handling as the first combo: the selected Tag is stored, or GUID_NULLO if reading
        ' it fails, and the change is then reported.
        If Not SwControlloInCaricamento_inherited Then
            Try
                SIDFlag2PostazioneSelezionato_internal = ImageComboBoxFlag2Postazione.SelectedItem.Tag
            Catch ex As Exception
                SIDFlag2PostazioneSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** *** *** *** *** ***
    Private Sub TextBoxNoteFlag2Postazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2Postazione.TextChanged
        ' Reports edits to the second flag's notes when not loading.
        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** *** *** *** *** ***
    Private Sub TextBoxNoteFlag3Postazione_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3Postazione.TextChanged
        ' Reports edits to the third flag's notes when not loading.
        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** *** *** ***
    Private Sub ImageComboBoxFlag3Postazione_Load(sender As Object, e As EventArgs) Handles ImageComboBoxFlag3Postazione.Load
    End Sub

    '*** *** *** ***
    Private Sub ImageComboBoxFlag3Postazione_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboBoxFlag3Postazione.SelectedIndexChanged
        ' Same handling for the third combo. The stored GUID changes only outside loading.
        If Not SwControlloInCaricamento_inherited Then
            Try
                SIDFlag3PostazioneSelezionato_internal = ImageComboBoxFlag3Postazione.SelectedItem.Tag
            Catch ex As Exception
                SIDFlag3PostazioneSelezionato_internal = GUID_NULLO
            End Try

            EseguiEventoClasseBase_ValoriModificati()
        End If
    End Sub

    '*** *** ***
    Public ReadOnly Property SIDFlag1PostazioneSelezionato As Guid
        Get
            ' Returns the value passed to CaricaDati until the user picks another item, or
            ' GUID_NULLO if reading the selection failed.
            Return SIDFlag1PostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag1Postazione As String
        Get
            ' Read live from the text box, so it reflects the current edits, not the value passed
            ' to CaricaDati.
            Return TextBoxNoteFlag1Postazione.Text
        End Get
    End Property

    '*** *** ***
    Public ReadOnly Property SIDFlag2PostazioneSelezionato As Guid
        Get
            ' Returns the second flag's GUID as last loaded or selected.
            Return SIDFlag2PostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag2Postazione As String
        Get
            ' Returns the current text of the second notes box.
            Return TextBoxNoteFlag2Postazione.Text
        End Get
    End Property

    '*** *** ***
    Public ReadOnly Property SIDFlag3PostazioneSelezionato As Guid
        Get
            ' Returns the third flag's GUID as last loaded or selected.
            Return SIDFlag3PostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag3Postazione As String
        Get
            ' Returns the current text of the third notes box.
            Return TextBoxNoteFlag3Postazione.Text
        End Get
    End Property

End Class
