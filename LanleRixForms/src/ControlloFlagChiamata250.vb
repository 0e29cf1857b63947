' Shows three flag choices for a record, each as an image combo filled from its own
' per-organization table, with a note text box beside it, and tells the host about edits through
' the ValoriModificati event. The host calls CaricaDati. On its first call it stores the
' connection settings, then it refills a combo only when the requested flag is empty or changes,
' and it writes the notes while a loading switch keeps the change handlers quiet. Each loader
' opens its own connection, puts an "undefined" item tagged GUID_SISTEMA at index 0, appends the
' table rows sorted by description and selects the requested one. After loading, user edits update
' the selected-flag fields and raise ValoriModificati, and the host reads the results through the
' read-only properties.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls

Public Class ControlloFlagChiamata250

#Region "Proprieta"

    ''' <summary>
    ''' Set by the first InizializzaControllo call, so later calls keep the first connection
    ''' settings and helper objects.
    ''' </summary>
    Private SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' True while CaricaDati fills the combos and note boxes; the SelectedIndexChanged and
    ''' TextChanged handlers check it so programmatic changes don't raise ValoriModificati.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' Stored on each CaricaDati call and applied at the end of it as the Enabled state of the
    ''' three combos.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False

    ' Paramentri di connessione di questa form
    Private NomeServer_internal As String = ""
    ''' <summary>
    ''' Server, database and timeout are kept from the first CaricaDati call only; each loader
    ''' builds its connection string from them.
    ''' </summary>
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 0

    ''' <summary>
    ''' Filters every TipiFlag query to this organization. It is replaced on each CaricaDati call,
    ''' but a change here alone does not cause a list to be requeried.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Starts as GUID_SISTEMA, the Tag of the "undefined" item. The first CaricaDati call always
    ''' loads this list, whatever value it passes.
    ''' </summary>
    Dim SIDFlag1Selezionato_internal As Guid = GUID_SISTEMA
    ''' <summary>
    ''' Same scheme as the flag 1 field, for the second and third combos.
    ''' </summary>
    Dim SIDFlag2Selezionato_internal As Guid = GUID_SISTEMA
    Dim SIDFlag3Selezionato_internal As Guid = GUID_SISTEMA

    ''' <summary>
    ''' Built with the first call's timeout; used only to produce the connection string for each
    ''' load.
    ''' </summary>
    Dim LogiXSP_internal As SP
    ''' <summary>
    ''' Supplies the image list whose keyed images are placed on every combo item.
    ''' </summary>
    Dim Icone_internal As Icone

    ' Eventi
    Public Event ValoriModificati()

#End Region

#Region "Inizializzazioni"

    ''' <summary>
    ''' Runs its body once; later calls with a different server, database or timeout change nothing.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                     ByVal NomeDatabase As String, _
                                     ByVal ConnectionTimeOut As Short)

        ' The guard keeps repeated CaricaDati calls from rebuilding the SP and Icone objects.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            NomeServer_internal = NomeServer
            NomeDatabase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            LogiXSP_internal = New SP(ConnectionTimeOut)
            Icone_internal = New Icone()
        End If

    End Sub

#End Region

#Region "Funzioni Pubbliche"

    ''' <summary>
    ''' Entry point the host calls to show a record, and it can be called again for another record.
    ''' Passing GUID_NULLO for a flag means no flag and selects the undefined item. The Boolean
    ''' results of the three loaders are not used here; failures reach the user only through the
    ''' loaders' message boxes.
    ''' </summary>
    Public Sub CaricaDati(ByVal SwControlloScrivibile As Boolean, _
                          ByVal NomeServer As String, _
                          ByVal NomeDatabase As String, _
                          ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, _
                          ByVal SIDFlag1Selezionato As Guid, _
                          ByVal NoteFlag1 As String, _
                          ByVal SIDFlag2Selezionato As Guid, _
                          ByVal NoteFlag2 As String, _
                          ByVal SIDFlag3Selezionato As Guid, _
                          ByVal NoteFlag3 As String)

        ' Captured before InizializzaControllo sets the initialization switch; read after that
        ' call it would always be False.
        Dim SwPrimoCaricamento As Boolean = Not SwControlloInizializzato_internal

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        SwControlloScrivibile_internal = SwControlloScrivibile

        SIDOrganizzazione_internal = SIDOrganizzazione

        ' Turned on before any combo or text box is touched, so the handlers stay silent until the
        ' notes are written.
        SwControlloInCaricamento_internal = True

        ' A list is requeried on the first call, or when the value is empty or differs from the one
        ' already held. Reloading the same record keeps the current items and makes no database call.
        If SwPrimoCaricamento Or SIDFlag1Selezionato = GUID_NULLO Or SIDFlag1Selezionato_internal <> SIDFlag1Selezionato Then
            ' An empty value is stored as GUID_SISTEMA, the undefined item's tag, so the field
            ' matches the item that will be selected.
            If SIDFlag1Selezionato = GUID_NULLO Then
                SIDFlag1Selezionato_internal = GUID_SISTEMA
            Else
                SIDFlag1Selezionato_internal = SIDFlag1Selezionato
            End If
            ' The loader may overwrite the field again, with the matched key or with GUID_SISTEMA
            ' when the key is not among the rows. For example, a flag missing from TipiFlag1
            ' leaves the combo on item 0 and the field at GUID_SISTEMA.
            CaricaTipiFlag1(SIDFlag1Selezionato_internal)
        End If
        ' Flags 2 and 3 are tested independently by the same rule, so one CaricaDati call can
        ' requery any subset of the three lists.
        If SwPrimoCaricamento Or SIDFlag2Selezionato = GUID_NULLO Or SIDFlag2Selezionato_internal <> SIDFlag2Selezionato Then
            If SIDFlag2Selezionato = GUID_NULLO Then
                SIDFlag2Selezionato_internal = GUID_SISTEMA
            Else
                SIDFlag2Selezionato_internal = SIDFlag2Selezionato
            End If
            CaricaTipiFlag2(SIDFlag2Selezionato)
        End If
        If SwPrimoCaricamento Or SIDFlag3Selezionato = GUID_NULLO Or SIDFlag3Selezionato_internal <> SIDFlag3Selezionato Then
            If SIDFlag3Selezionato = GUID_NULLO Then
                SIDFlag3Selezionato_internal = GUID_SISTEMA
            Else
                SIDFlag3Selezionato_internal = SIDFlag3Selezionato
            End If
            CaricaTipiFlag3(SIDFlag3Selezionato_internal)
        End If

        ' Written while the loading switch is still on, so these assignments don't raise
        ' ValoriModificati.
        TextBoxNoteFlag1.Text = NoteFlag1
        TextBoxNoteFlag2.Text = NoteFlag2
        TextBoxNoteFlag3.Text = NoteFlag3

        ' From here on, changes in the combos or note boxes are treated as user edits.
        SwControlloInCaricamento_internal = False

        ' Applied after the three loads, so it overrides whatever Enabled value the loaders left
        ' on the combos. The note boxes are not switched here.
        ImageComboFlag1.Enabled = SwControlloScrivibile_internal
        ImageComboFlag2.Enabled = SwControlloScrivibile_internal
        ImageComboFlag3.Enabled = SwControlloScrivibile_internal

    End Sub
    ''' <summary>
    ''' Sets the label captions, then a tab order that takes each combo and then its note box, flag
    ''' 1 to flag 3, with indexes 0 to 5.
    ''' </summary>
    Private Sub ControlloFlagChiamata250_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TabIndex As Integer = 0

        GlobalizzaControlli()

        ' Transparent labels let the control's own background show through.
        LabelDescrizioneFlag1.BackColor = Color.Transparent
        LabelDescrizioneFlag2.BackColor = Color.Transparent
        LabelDescrizioneFlag3.BackColor = Color.Transparent

        TabIndex = 0

        ImageComboFlag1.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        TextBoxNoteFlag1.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        ImageComboFlag2.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        TextBoxNoteFlag2.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        ImageComboFlag3.TabIndex = TabIndex
        TabIndex = TabIndex + 1

        TextBoxNoteFlag3.TabIndex = TabIndex

    End Sub
    ''' <summary>
    ''' Reads the three label captions from the project resources; because it is public, it can be
    ''' called again to refresh them.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneFlag1.Text = My.Resources.Flag1
        LabelDescrizioneFlag2.Text = My.Resources.Flag2
        LabelDescrizioneFlag3.Text = My.Resources.Flag3

    End Sub
    ''' <summary>
    ''' Gives focus to the first combo, which is also the first stop in the tab order set on load.
    ''' </summary>
    Public Sub SetFocusIniziale()

        ImageComboFlag1.Focus()

    End Sub

#End Region

#Region "Funzioni Private"

    ''' <summary>
    ''' The single place where ValoriModificati is raised; every change handler goes through it.
    ''' </summary>
    Public Sub ModificaValori()

        ' Lancio evento di modifica.
        RaiseEvent ValoriModificati()

    End Sub
    ''' <summary>
    ''' Fills ImageComboFlag1, selects SIDFlag1Selezionato and returns False when the connection or
    ''' the query fails. Example: rows "Blue" and "Red" with a requested key equal to Red's give
    ''' Undefined=0, Blue=1, Red=2, so index 2 is selected; an unknown key leaves index 0. When
    ''' called outside CaricaDati the loading switch is off, so any SelectedIndexChanged it triggers
    ''' is handled as a user change.
    ''' </summary>
    Public Function CaricaTipiFlag1(ByVal SIDFlag1Selezionato As Guid) As Boolean

        ' Controllo della presenza di tipi flag1 nel database.

        ' Parametri di connessione al database.
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SelectCmd As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDFlag1 As Guid
        Dim DescrizioneFlag1 As String = ""

        Dim ImageControlItem As ImageControlItem

        ' TmpIndice counts items as they are added. TmpIndex keeps the position of the match and
        ' defaults to 0, the undefined item.
        Dim TmpIndice As Integer = 0
        Dim TmpIndex As Integer = 0
        Dim TmpTipoFlag1SelezionatoTrovato As Boolean = False


        ' Connessione al database
        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlConnection.Open()

        Catch SqlException As Exception

            ' When Open fails, the combo keeps its previous items, is disabled below, the message
            ' is shown and the method returns False.
            SwErrore = True
            MessaggioErrore = SqlException.Message

        End Try

        If Not SwErrore Then
            ' The list is cleared only after a successful Open, so a connection failure does not
            ' empty it.
            ImageComboFlag1.Clear()
            ImageComboFlag1.Enabled = True

            ' Inserisco la voce di blank (selezionata di default).
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ' The query excludes this key, so the undefined item is the only one that carries
            ' GUID_SISTEMA.
            ImageControlItem.Tag = GUID_SISTEMA
            ImageComboFlag1.AddItem(ImageControlItem)
            ' Passing GUID_SISTEMA selects this item at index 0.
            If SIDFlag1Selezionato = GUID_SISTEMA Then
                ' L'associazione non è definita. Seleziona il primo item
                TmpTipoFlag1SelezionatoTrovato = True
                SIDFlag1Selezionato_internal = SIDFlag1Selezionato
                TmpIndex = TmpIndice
            End If
            TmpIndice = TmpIndice + 1

            ' Query di generazione
            SelectCmd = "Select SIDFlag1, DescrizioneFlag1"
            SelectCmd = SelectCmd & " from TipiFlag1"
            SelectCmd = SelectCmd & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Leaves out the system row so it does not appear next to the undefined item.
            SelectCmd = SelectCmd & "   and SIDFlag1 <> @SIDSistema"
            SelectCmd = SelectCmd & " order by DescrizioneFlag1"

            SwErrore = False

            SqlCommand = New SqlCommand(SelectCmd, SqlConnection)
            ' The organization and system keys go in as parameters instead of being concatenated
            ' into the SQL text.
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCommand.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                ' If this fails, the connection is still closed further down, because Close runs
                ' on both branches after a successful Open.
                SqlDataReader = SqlCommand.ExecuteReader()

            Catch SqlException As Exception

                SwErrore = True
                MessaggioErrore = SqlException.Message

            End Try

            If Not SwErrore Then

                With SqlDataReader
                    ' With no rows, only the undefined item remains, at index 0.
                    If .HasRows Then
                        ' Creazione degli items della combo e selezione dell'item associato a chiavi primarie dal datareader

                        Do While .Read

                            SIDFlag1 = .GetGuid(0)
                            ' Trim removes padding around the stored description before it is
                            ' shown.
                            DescrizioneFlag1 = Trim(.GetString(1))

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
                            ImageControlItem.Text = DescrizioneFlag1
                            ImageControlItem.Tag = SIDFlag1
                            ImageComboFlag1.AddItem(ImageControlItem)

                            ' A match records its position, and the loop keeps reading so the
                            ' whole list is shown.
                            If SIDFlag1 = SIDFlag1Selezionato Then
                                ' E' l'item selezionato da visualizzare
                                TmpTipoFlag1SelezionatoTrovato = True
                                SIDFlag1Selezionato_internal = SIDFlag1Selezionato
                                TmpIndex = TmpIndice
                            End If

                            TmpIndice = TmpIndice + 1

                        Loop

                    End If

                    ' Chiudo il datareader
                    .Close()

                End With

            Else
                ' After a query failure the list holds the undefined item plus an access-denied
                ' item with no Tag. Index 0 is selected, then the combo is disabled and the error
                ' is shown.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag1.AddItem(ImageControlItem)
                ImageComboFlag1.SelectedIndex = 0

            End If

            ' Chiusura della connessione
            SqlConnection.Close()

        End If

        If Not SwErrore Then
            ' The selection is set once, after filling, so TmpIndex refers to the final item
            ' positions.
            ImageComboFlag1.SelectedIndex = TmpIndex
        Else
            ImageComboFlag1.Enabled = False
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' When the requested key was not found, the field falls back to the undefined item's key,
        ' which matches index 0.
        If Not TmpTipoFlag1SelezionatoTrovato Then
            ' Sistemo le variabili di classe.
            SIDFlag1Selezionato_internal = GUID_SISTEMA
        End If

        ' True only when both the connection and the query succeeded.
        Return (Not SwErrore)

    End Function
    ''' <summary>
    ''' Same flow as CaricaTipiFlag1, for ImageComboFlag2 and table TipiFlag2, with the same layout:
    ''' the undefined item at 0 and the rows by description from 1.
    ''' </summary>
    Public Function CaricaTipiFlag2(ByVal SIDFlag2Selezionato As Guid) As Boolean

        ' Controllo della presenza di tipi flag2 nel database.

        ' Parametri di connessione al database.
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SelectCmd As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDFlag2 As Guid
        Dim DescrizioneFlag2 As String = ""

        Dim ImageControlItem As ImageControlItem

        Dim TmpIndice As Integer = 0
        Dim TmpIndex As Integer = 0
        Dim TmpTipoFlag2SelezionatoTrovato As Boolean = False


        ' Connessione al database
        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlConnection.Open()

        Catch SqlException As Exception

            SwErrore = True
            MessaggioErrore = SqlException.Message

        End Try

        If Not SwErrore Then
            ImageComboFlag2.Clear()
            ImageComboFlag2.Enabled = True

            ' Inserisco la voce di blank (selezionata di default).
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ImageControlItem.Tag = GUID_SISTEMA
            ImageComboFlag2.AddItem(ImageControlItem)
            If SIDFlag2Selezionato = GUID_SISTEMA Then
                ' L'associazione non è definita. Seleziona il primo item
                TmpTipoFlag2SelezionatoTrovato = True
                SIDFlag2Selezionato_internal = SIDFlag2Selezionato
                TmpIndex = TmpIndice
            End If
            TmpIndice = TmpIndice + 1

            ' Query di generazione
            SelectCmd = "Select SIDFlag2, DescrizioneFlag2"
            SelectCmd = SelectCmd & " from TipiFlag2"
            SelectCmd = SelectCmd & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCmd = SelectCmd & "   and SIDFlag2 <> @SIDSistema"
            SelectCmd = SelectCmd & " order by DescrizioneFlag2"

            SwErrore = False

            SqlCommand = New SqlCommand(SelectCmd, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCommand.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                SqlDataReader = SqlCommand.ExecuteReader()

            Catch SqlException As Exception

                SwErrore = True
                MessaggioErrore = SqlException.Message

            End Try

            If Not SwErrore Then

                With SqlDataReader
                    If .HasRows Then
                        ' Creazione degli items della combo e selezione dell'item associato a chiavi primarie dal datareader

                        Do While .Read

                            SIDFlag2 = .GetGuid(0)
                            DescrizioneFlag2 = Trim(.GetString(1))

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
                            ImageControlItem.Text = DescrizioneFlag2
                            ImageControlItem.Tag = SIDFlag2
                            ImageComboFlag2.AddItem(ImageControlItem)

                            If SIDFlag2 = SIDFlag2Selezionato Then
                                ' E' l'item selezionato da visualizzare
                                TmpTipoFlag2SelezionatoTrovato = True
                                SIDFlag2Selezionato_internal = SIDFlag2Selezionato
                                TmpIndex = TmpIndice
                            End If

                            TmpIndice = TmpIndice + 1

                        Loop

                    End If

                    ' Chiudo il datareader
                    .Close()

                End With

            Else
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag2.AddItem(ImageControlItem)
                ImageComboFlag2.SelectedIndex = 0

            End If

            ' Chiusura della connessione
            SqlConnection.Close()

        End If

        If Not SwErrore Then
            ImageComboFlag2.SelectedIndex = TmpIndex
        Else
            ImageComboFlag2.Enabled = False
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Not TmpTipoFlag2SelezionatoTrovato Then
            ' Sistemo le variabili di classe.
            SIDFlag2Selezionato_internal = GUID_SISTEMA
        End If

        Return (Not SwErrore)

    End Function
    ''' <summary>
    ''' Same flow as CaricaTipiFlag1, for ImageComboFlag3 and table TipiFlag3, including the
    ''' access-denied item on a query failure and the fallback to GUID_SISTEMA.
    ''' </summary>
    Public Function CaricaTipiFlag3(ByVal SIDFlag3Selezionato As Guid) As Boolean

        ' Controllo della presenza di tipi flag3 nel database.

        ' Parametri di connessione al database.
        Dim SqlConnection As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SelectCmd As String = ""
        Dim SwErrore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDFlag3 As Guid
        Dim DescrizioneFlag3 As String = ""

        Dim ImageControlItem As ImageControlItem

        Dim TmpIndice As Integer = 0
        Dim TmpIndex As Integer = 0
        Dim TmpTipoFlag3SelezionatoTrovato As Boolean = False


        ' Connessione al database
        SqlConnection = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDatabase_internal))

        Try
            SqlConnection.Open()

        Catch SqlException As Exception

            SwErrore = True
            MessaggioErrore = SqlException.Message

        End Try

        If Not SwErrore Then
            ImageComboFlag3.Clear()
            ImageComboFlag3.Enabled = True

            ' Inserisco la voce di blank (selezionata di default).
            ImageControlItem = New ImageControlItem
            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
            ImageControlItem.Text = My.Resources.Flag_non_definito
            ImageControlItem.Tag = GUID_SISTEMA
            ImageComboFlag3.AddItem(ImageControlItem)
            If SIDFlag3Selezionato = GUID_SISTEMA Then
                ' L'associazione non è definita. Seleziona il primo item
                TmpTipoFlag3SelezionatoTrovato = True
                SIDFlag3Selezionato_internal = SIDFlag3Selezionato
                TmpIndex = TmpIndice
            End If
            TmpIndice = TmpIndice + 1

            ' Query di generazione
            SelectCmd = "Select SIDFlag3, DescrizioneFlag3"
            SelectCmd = SelectCmd & " from TipiFlag3"
            SelectCmd = SelectCmd & " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectCmd = SelectCmd & "   and SIDFlag3 <> @SIDSistema"
            SelectCmd = SelectCmd & " order by DescrizioneFlag3"

            SwErrore = False

            SqlCommand = New SqlCommand(SelectCmd, SqlConnection)
            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            SqlCommand.Parameters.AddWithValue("@SIDSistema", GUID_SISTEMA)

            Try
                SqlDataReader = SqlCommand.ExecuteReader()

            Catch SqlException As Exception

                SwErrore = True
                MessaggioErrore = SqlException.Message

            End Try

            If Not SwErrore Then

                With SqlDataReader
                    If .HasRows Then
                        ' Creazione degli items della combo e selezione dell'item associato a chiavi primarie dal datareader

                        Do While .Read

                            SIDFlag3 = .GetGuid(0)
                            DescrizioneFlag3 = Trim(.GetString(1))

                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG))
                            ImageControlItem.Text = DescrizioneFlag3
                            ImageControlItem.Tag = SIDFlag3
                            ImageComboFlag3.AddItem(ImageControlItem)

                            If SIDFlag3 = SIDFlag3Selezionato Then
                                ' E' l'item selezionato da visualizzare
                                TmpTipoFlag3SelezionatoTrovato = True
                                SIDFlag3Selezionato_internal = SIDFlag3Selezionato
                                TmpIndex = TmpIndice
                            End If

                            TmpIndice = TmpIndice + 1

                        Loop

                    End If

                    ' Chiudo il datareader
                    .Close()

                End With

            Else
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Icone_internal.ImageListDinamica.Images(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROCOSTO_VIETATO))
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageComboFlag3.AddItem(ImageControlItem)
                ImageComboFlag3.SelectedIndex = 0

            End If

            ' Chiusura della connessione
            SqlConnection.Close()

        End If

        If Not SwErrore Then
            ImageComboFlag3.SelectedIndex = TmpIndex
        Else
            ImageComboFlag3.Enabled = False
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        If Not TmpTipoFlag3SelezionatoTrovato Then
            ' Sistemo le variabili di classe.
            SIDFlag3Selezionato_internal = GUID_SISTEMA
        End If

        Return (Not SwErrore)

    End Function

#End Region

#Region "Imagecombo flag1"

    ''' <summary>
    ''' Has no body; nothing happens when the combo loads.
    ''' </summary>
    Private Sub ImageComboFlag1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag1.Load

    End Sub
    ''' <summary>
    ''' Acts only on changes made after loading, because during CaricaDati the loading switch blocks
    ''' it.
    ''' </summary>
    Private Sub ImageComboFlag1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag1.SelectedIndexChanged

        If Not SwControlloInCaricamento_internal Then
            ' ValoriModificati is raised before the field below is updated, so a listener that
            ' reads SIDFlag1Selezionato inside the event still gets the previous selection.
            ModificaValori()

            ' The Tag holds the flag key, or GUID_SISTEMA for the undefined item.
            SIDFlag1Selezionato_internal = CType(ImageComboFlag1.SelectedItem.Tag, Guid)
        End If

    End Sub

#End Region

#Region "Imagecombo flag2"

    Private Sub ImageComboFlag2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag2.Load

    End Sub
    ''' <summary>
    ''' Mirrors the flag 1 handler for the second combo, including raising the event before the
    ''' field changes.
    ''' </summary>
    Private Sub ImageComboFlag2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag2.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

            SIDFlag2Selezionato_internal = CType(ImageComboFlag2.SelectedItem.Tag, Guid)
        End If

    End Sub

#End Region

#Region "Imagecombo flag3"

    Private Sub ImageComboFlag3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag3.Load

    End Sub
    ''' <summary>
    ''' Mirrors the flag 1 handler for the third combo.
    ''' </summary>
    Private Sub ImageComboFlag3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboFlag3.SelectedIndexChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()

            SIDFlag3Selezionato_internal = CType(ImageComboFlag3.SelectedItem.Tag, Guid)
        End If

    End Sub

#End Region

#Region "Proprieta"

    ''' <summary>
    ''' Returns the stored key, not the combo's current item; the loaders and the selection handlers
    ''' keep the two in step.
    ''' </summary>
    Public ReadOnly Property SIDFlag1Selezionato() As Guid
        Get
            Return SIDFlag1Selezionato_internal
        End Get
    End Property
    ''' <summary>
    ''' Read live from the text box, so it reflects edits without a stored copy.
    ''' </summary>
    Public ReadOnly Property NoteFlag1() As String
        Get
            Return TextBoxNoteFlag1.Text()
        End Get
    End Property
    Public ReadOnly Property SIDFlag2Selezionato() As Guid
        Get
            Return SIDFlag2Selezionato_internal
        End Get
    End Property
    Public ReadOnly Property NoteFlag2() As String
        Get
            Return TextBoxNoteFlag2.Text()
        End Get
    End Property
    Public ReadOnly Property SIDFlag3Selezionato() As Guid
        Get
            Return SIDFlag3Selezionato_internal
        End Get
    End Property
    Public ReadOnly Property NoteFlag3() As String
        Get
            Return TextBoxNoteFlag3.Text()
        End Get
    End Property

#End Region

#Region "Textbox"

    ''' <summary>
    ''' Once loading is over, each text change in a note box raises ValoriModificati; the text
    ''' itself is read back through the NoteFlag properties.
    ''' </summary>
    Private Sub TextBoxNoteFlag1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag1.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub
    Private Sub TextBoxNoteFlag2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag2.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub
    Private Sub TextBoxNoteFlag3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNoteFlag3.TextChanged
        If Not SwControlloInCaricamento_internal Then
            ModificaValori()
        End If
    End Sub

#End Region


End Class
