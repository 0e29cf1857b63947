' A user control that shows three workstation flags, each as an image combo of flag types read
' from a per-organization table, with a notes textbox beside it. CaricaDati must run first: it
' stores the server, database, timeout and organization in fields that the three CaricaTipi
' functions read to build their connection and query, and it fills the notes. While it loads, the
' loading switch makes the change handlers skip their work. After loading, each user change in a
' combo or textbox raises ValoriModificati through ModificaValori. The host reads the chosen SIDs
' and the notes back through the read-only properties.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Public Class ControlloFlagPostazione302
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loading switch, True only inside CaricaDati from just before the three list loads until
    ''' after the notes are filled; every change handler checks it first.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Writability passed to CaricaDati; it is combined with each list's load result to decide
    ''' whether that combo ends up enabled.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False
    ''' <summary>
    ''' Server, database and timeout stay at these empty or zero defaults until CaricaDati stores
    ''' them; each CaricaTipi function reads them to build its connection.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Selected flag SIDs start at GUID_SISTEMA, the Tag of the fixed "flag not defined" first item
    ''' in each combo; CaricaDati sets them, and the SelectedIndexChanged handlers update them after
    ''' loading.
    ''' </summary>
    Private SIDFlag1PostazioneSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag2PostazioneSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDFlag3PostazioneSelezionato_internal As Guid = GUID_SISTEMA

    ''' <summary>
    ''' Supplies the image list whose keyed images decorate every combo item.
    ''' </summary>
    Private Icone_internal As Icone = New Icone

    ''' <summary>
    ''' Raised only for changes made outside CaricaDati, through ModificaValori.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' Sets the label texts and transparent label backgrounds, then sets the tab order pairwise:
    ''' flag 1 combo 0, notes 1; flag 2 combo 2, notes 3; flag 3 combo 4, notes 5.
    ''' </summary>
    Private Sub ControlloCentroCosto250_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Posizione As Integer = 0

        GlobalizzaControlli()

        LabelDescrizioneFlag1.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneFlag2.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneFlag3.BackColor = System.Drawing.Color.Transparent

        Posizione = 0
        ImageComboFlag1Postazione.TabIndex = Posizione
        Posizione += 1
        TextBoxNoteFlag1Postazione.TabIndex = Posizione


        Posizione += 1
        ImageComboFlag2Postazione.TabIndex = Posizione
        Posizione += 1
        TextBoxNoteFlag2Postazione.TabIndex = Posizione


        Posizione += 1
        ImageComboFlag3Postazione.TabIndex = Posizione
        Posizione += 1
        TextBoxNoteFlag3Postazione.TabIndex = Posizione

    End Sub

    ''' <summary>
    ''' Takes the three label captions from the project resources; Load calls it before anything
    ''' else.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3
    End Sub

    ''' <summary>
    ''' Stores the connection settings, reloads the flag lists, fills the notes, and only
    ''' then sets the combos' Enabled state from SwControlloScrivibile.
    ''' </summary>
    Public Sub CaricaDati(ByVal SwControlloScrivibile As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, ByVal SIDOrganizzazione As System.Guid, _
            ByVal SIDFlag1PostazioneSelezionato As Guid, ByVal NoteFlag1Postazione As String, _
            ByVal SIDFlag2PostazioneSelezionato As Guid, ByVal NoteFlag2Postazione As String, _
            ByVal SIDFlag3PostazioneSelezionato As Guid, ByVal NoteFlag3Postazione As String)
        ' These fields must be stored before the CaricaTipi calls below, because those functions
        ' read the fields rather than these parameters.
        SwControlloScrivibile_internal = SwControlloScrivibile
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione

        ' Raised before any Clear, AddItem or SelectedIndex call, so the SelectedIndexChanged and
        ' TextChanged events fired by loading neither raise ValoriModificati nor overwrite the
        ' stored SIDs.
        SwControlloInCaricamento_internal = True
        ' Each list is queried on every call, so the combos follow the current server, database
        ' and organization.
        SIDFlag1PostazioneSelezionato_internal = SIDFlag1PostazioneSelezionato
        ' The stored SID is set here from the parameter because the handler that would normally
        ' set it is suppressed; each CaricaTipi call returns False if the connection or the query
        ' failed.
        Dim SwFlag1Caricato As Boolean = CaricaTipiFlag1Postazione(SIDFlag1PostazioneSelezionato)
        SIDFlag2PostazioneSelezionato_internal = SIDFlag2PostazioneSelezionato
        Dim SwFlag2Caricato As Boolean = CaricaTipiFlag2Postazione(SIDFlag2PostazioneSelezionato)
        SIDFlag3PostazioneSelezionato_internal = SIDFlag3PostazioneSelezionato
        Dim SwFlag3Caricato As Boolean = CaricaTipiFlag3Postazione(SIDFlag3PostazioneSelezionato)

        ' Notes are written while the switch is still True, so their TextChanged events are
        ' ignored.
        TextBoxNoteFlag1Postazione.Text = NoteFlag1Postazione
        TextBoxNoteFlag2Postazione.Text = NoteFlag2Postazione
        TextBoxNoteFlag3Postazione.Text = NoteFlag3Postazione

        ' From here on, selection and text changes count as user edits.
        SwControlloInCaricamento_internal = False
        ' Runs after the loads, so writability and each CaricaTipi result decide the final
        ' Enabled state.
        ImageComboFlag1Postazione.Enabled = SwControlloScrivibile_internal AndAlso SwFlag1Caricato
        ImageComboFlag2Postazione.Enabled = SwControlloScrivibile_internal AndAlso SwFlag2Caricato
        ImageComboFlag3Postazione.Enabled = SwControlloScrivibile_internal AndAlso SwFlag3Caricato
    End Sub

    ''' <summary>
    ''' Single place where ValoriModificati is raised; every handler goes through it.
    ''' </summary>
    Public Sub ModificaValori()
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Builds combo 1 as a fixed "flag not defined" item at index 0 followed by the organization's
    ''' flag types in description order, then selects the item whose Tag equals the given SID, or
    ''' index 0 when none matches. Returns True on success. If the connection fails to open, the old
    ''' items stay, the combo is disabled and the exception message is shown. If the query fails,
    ''' the combo is disabled and the message is shown.
    ''' </summary>
    Public Function CaricaTipiFlag1Postazione(ByVal SIDFlag1PostazioneSelezionato As Guid) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDFlag1Postazione As Guid
        Dim DescrizioneFlag1Postazione As String = ""
        Dim StoredProcedure As SP
        Dim Item As ImageControls.ImageControlItem
        ' ItemPosizionato is the index to select at the end; Posizione is the index the next added
        ' item will get.
        Dim ItemPosizionato As Integer = 0
        Dim Posizione As Integer = 0

        StoredProcedure = New SP(ConnectionTimeOut_internal)
        ' The connection is built from the settings stored by CaricaDati; the stored timeout goes
        ' to the SP constructor.
        Connessione = New SqlClient.SqlConnection(StoredProcedure.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        ' An open failure is only recorded here; the message box is shown at the end, after the
        ' combo has been disabled.
        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ' Enabled is forced True here, but CaricaDati sets the final state after this returns.
            ImageComboFlag1Postazione.Clear()
            ImageComboFlag1Postazione.Enabled = True

            Item = New ImageControls.ImageControlItem
            ' The image is looked up by key in the shared image list.
            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboFlag1Postazione.AddItem(Item)

            ' A selection of GUID_SISTEMA maps to this fixed item at index 0.
            If SIDFlag1PostazioneSelezionato = GUID_SISTEMA Then
                ItemPosizionato = Posizione
            End If
            Posizione += 1

            ' Rows tagged GUID_SISTEMA are excluded so the fixed first item is not duplicated; the
            ' results are limited to the stored organization and sorted by description.
            StringaSQL = "Select SIDFlag1Postazione, DescrizioneFlag1Postazione"
            StringaSQL &= " from TipiFlag1Postazione"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFlag1Postazione <> @SIDSistema"
            StringaSQL &= " order by DescrizioneFlag1Postazione"

            SwErrore = False
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            ' Values go in as parameters, so the SQL text never changes with the data.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    ' Example: rows A and B, with the selected SID equal to B's, give items 0
                    ' undefined, 1 A, 2 B, so ItemPosizionato becomes 2; with no matching row it
                    ' stays 0.
                    If .HasRows Then
                        While .Read
                            SIDFlag1Postazione = .GetGuid(0)
                            ' Trim strips padding from the description before it becomes the item
                            ' text.
                            DescrizioneFlag1Postazione = Trim(.GetString(1))

                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
                            Item.Text = DescrizioneFlag1Postazione
                            Item.Tag = SIDFlag1Postazione
                            ImageComboFlag1Postazione.AddItem(Item)

                            If SIDFlag1Postazione = SIDFlag1PostazioneSelezionato Then
                                ItemPosizionato = Posizione
                            End If
                            Posizione += 1
                        End While
                    End If
                    ' The reader is closed before the connection is closed further down.
                    .Close()
                End With
            Else
                ' After a query failure the list holds the undefined item at 0 and an
                ' access-denied item with no Tag at 1, and index 0 is selected.
                Item = New ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag1Postazione.AddItem(Item)
                ImageComboFlag1Postazione.SelectedIndex = 0
            End If
            ' Reached on both query outcomes once the connection has opened.
            Connessione.Close()
        End If

        ' On failure the combo is disabled and the message box shows the last exception message,
        ' from either the open or the query.
        If Not SwErrore Then
            ImageComboFlag1Postazione.SelectedIndex = ItemPosizionato
        Else
            ImageComboFlag1Postazione.Enabled = False
            MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
        End If

        ' True only when both the open and the query succeeded; CaricaDati uses this result to
        ' enable the combo.
        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Same steps as CaricaTipiFlag1Postazione, against TipiFlag2Postazione, and it fills combo 2.
    ''' </summary>
    Public Function CaricaTipiFlag2Postazione(ByVal SIDFlag2PostazioneSelezionato As Guid) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDFlag2Postazione As Guid
        Dim DescrizioneFlag2Postazione As String = ""
        Dim StoredProcedure As SP
        Dim Item As ImageControls.ImageControlItem

        Dim ItemPosizionato As Integer = 0
        Dim Posizione As Integer = 0

        StoredProcedure = New SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(StoredProcedure.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ImageComboFlag2Postazione.Clear()
            ImageComboFlag2Postazione.Enabled = True

            Item = New ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboFlag2Postazione.AddItem(Item)

            If SIDFlag2PostazioneSelezionato = GUID_SISTEMA Then
                ItemPosizionato = Posizione
            End If
            Posizione += 1

            ' Excludes the GUID_SISTEMA row so index 0 stays the only undefined item.
            StringaSQL = "Select SIDFlag2Postazione, DescrizioneFlag2Postazione"
            StringaSQL &= " from TipiFlag2Postazione"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFlag2Postazione <> @SIDSistema"
            StringaSQL &= " order by DescrizioneFlag2Postazione"

            SwErrore = False
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        While .Read
                            SIDFlag2Postazione = .GetGuid(0)
                            DescrizioneFlag2Postazione = Trim(.GetString(1))

                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
                            Item.Text = DescrizioneFlag2Postazione
                            Item.Tag = SIDFlag2Postazione
                            ImageComboFlag2Postazione.AddItem(Item)

                            ' When SIDs repeat, the last matching row wins because ItemPosizionato
                            ' is overwritten on each match.
                            If SIDFlag2Postazione = SIDFlag2PostazioneSelezionato Then
                                ItemPosizionato = Posizione
                            End If
                            Posizione += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Item = New ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag2Postazione.AddItem(Item)
                ImageComboFlag2Postazione.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        If Not SwErrore Then
            ' Setting the index here, while CaricaDati holds the loading switch, fires
            ' SelectedIndexChanged but does nothing in the handler.
            ImageComboFlag2Postazione.SelectedIndex = ItemPosizionato
        Else
            ImageComboFlag2Postazione.Enabled = False
            MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
        End If

        Return Not SwErrore
    End Function

    ''' <summary>
    ''' Same steps as CaricaTipiFlag1Postazione, against TipiFlag3Postazione, and it fills combo 3.
    ''' </summary>
    Public Function CaricaTipiFlag3Postazione(ByVal SIDFlag3PostazioneSelezionato As Guid) As Boolean
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlDataReader = Nothing
        Dim StringaSQL As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim SIDFlag3Postazione As Guid
        Dim DescrizioneFlag3Postazione As String = ""
        Dim StoredProcedure As SP
        Dim Item As ImageControls.ImageControlItem

        Dim ItemPosizionato As Integer = 0
        Dim Posizione As Integer = 0

        StoredProcedure = New SP(ConnectionTimeOut_internal)
        Connessione = New SqlClient.SqlConnection(StoredProcedure.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            Connessione.Open()
        Catch ex As Exception
            SwErrore = True
            MessaggioErrore = ex.Message
        End Try

        If Not SwErrore Then
            ImageComboFlag3Postazione.Clear()
            ImageComboFlag3Postazione.Enabled = True

            Item = New ImageControls.ImageControlItem
            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
            Item.Text = My.Resources.Flag_non_definito
            Item.Tag = GUID_SISTEMA
            ImageComboFlag3Postazione.AddItem(Item)

            If SIDFlag3PostazioneSelezionato = GUID_SISTEMA Then
                ItemPosizionato = Posizione
            End If
            Posizione += 1

            ' Example: an organization with no flag 3 types yields only the undefined item, so
            ' index 0 is selected whatever SID was passed.
            StringaSQL = "Select SIDFlag3Postazione, DescrizioneFlag3Postazione"
            StringaSQL &= " from TipiFlag3Postazione"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDFlag3Postazione <> @SIDSistema"
            StringaSQL &= " order by DescrizioneFlag3Postazione"

            SwErrore = False
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            Comando.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                SwErrore = True
                MessaggioErrore = ex.Message
            End Try

            If Not SwErrore Then
                With Reader
                    If .HasRows Then
                        While .Read
                            SIDFlag3Postazione = .GetGuid(0)
                            DescrizioneFlag3Postazione = Trim(.GetString(1))

                            Item = New ImageControls.ImageControlItem
                            Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_POSTAZIONE))
                            Item.Text = DescrizioneFlag3Postazione
                            Item.Tag = SIDFlag3Postazione
                            ImageComboFlag3Postazione.AddItem(Item)

                            If SIDFlag3Postazione = SIDFlag3PostazioneSelezionato Then
                                ItemPosizionato = Posizione
                            End If
                            Posizione += 1
                        End While
                    End If
                    .Close()
                End With
            Else
                Item = New ImageControls.ImageControlItem
                Item.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag3Postazione.AddItem(Item)
                ImageComboFlag3Postazione.SelectedIndex = 0
            End If
            Connessione.Close()
        End If

        If Not SwErrore Then
            ' ItemPosizionato is 0 unless a row's SID matched the requested one.
            ImageComboFlag3Postazione.SelectedIndex = ItemPosizionato
        Else
            ImageComboFlag3Postazione.Enabled = False
            MsgBox(MessaggioErrore, vbCritical, My.Resources.Attenzione)
        End If

        Return Not SwErrore
    End Function

    Private Sub ImageComboFlag1Postazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag1Postazione.Load

    End Sub

    ''' <summary>
    ''' Outside loading, the event is raised before the new SID is stored, so a ValoriModificati
    ''' handler reading SIDFlag1PostazioneSelezionato still sees the previous value.
    ''' </summary>
    Private Sub ImageComboFlag1Postazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag1Postazione.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
            SIDFlag1PostazioneSelezionato_internal = ImageComboFlag1Postazione.SelectedItem.Tag
        End If
    End Sub

    Private Sub ImageComboFlag2Postazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag2Postazione.Load

    End Sub

    ''' <summary>
    ''' Same order as flag 1: the event is raised first, then the SID is taken from the selected
    ''' item's Tag.
    ''' </summary>
    Private Sub ImageComboFlag2Postazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag2Postazione.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
            SIDFlag2PostazioneSelezionato_internal = ImageComboFlag2Postazione.SelectedItem.Tag
        End If
    End Sub

    Private Sub ImageComboFlag3Postazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag3Postazione.Load

    End Sub

    ''' <summary>
    ''' Same order as flags 1 and 2: the event is raised first, then the SID is taken from the
    ''' selected item's Tag.
    ''' </summary>
    Private Sub ImageComboFlag3Postazione_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag3Postazione.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
            SIDFlag3PostazioneSelezionato_internal = ImageComboFlag3Postazione.SelectedItem.Tag
        End If
    End Sub

    ''' <summary>
    ''' Returns the SID set by CaricaDati or by the last user selection, not read live from the
    ''' combo.
    ''' </summary>
    Public ReadOnly Property SIDFlag1PostazioneSelezionato() As Guid
        Get
            Return SIDFlag1PostazioneSelezionato_internal
        End Get
    End Property

    ''' <summary>
    ''' Notes are not cached; each read returns the textbox's current text.
    ''' </summary>
    Public ReadOnly Property NoteFlag1Postazione() As String
        Get
            Return TextBoxNoteFlag1Postazione.Text
        End Get
    End Property

    Public ReadOnly Property SIDFlag2PostazioneSelezionato() As Guid
        Get
            Return SIDFlag2PostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag2Postazione() As String
        Get
            Return TextBoxNoteFlag2Postazione.Text
        End Get
    End Property

    Public ReadOnly Property SIDFlag3PostazioneSelezionato() As Guid
        Get
            Return SIDFlag3PostazioneSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property NoteFlag3Postazione() As String
        Get
            Return TextBoxNoteFlag3Postazione.Text
        End Get
    End Property

    ''' <summary>
    ''' Edits to the notes only raise ValoriModificati; no field is updated because the properties
    ''' read the textbox directly.
    ''' </summary>
    Private Sub TextBoxNoteFlag1Postazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1Postazione.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub
    Private Sub TextBoxNoteFlag2Postazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2Postazione.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Text written by CaricaDati is ignored here because the loading switch is still True at that
    ''' point.
    ''' </summary>
    Private Sub TextBoxNoteFlag3Postazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3Postazione.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

End Class
