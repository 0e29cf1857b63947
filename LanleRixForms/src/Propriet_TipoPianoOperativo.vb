' Provides a user control that shows and edits one operating-plan type at any of three nested
' levels, keyed by an organization SID and up to three type SIDs. The caller first invokes
' CaricaDati. It stores the server, database and keys in fields and shows the picture for the
' chosen level. Depending on the action, it then either presets a new record or reads the stored
' row; for levels 2 and 3 it also reads the flags the parent level imposes and locks the matching
' check boxes. ScriviDati later sends the controls' values to the create-or-modify procedure for
' the same level. Load errors collect in a shared flag and message that are returned by reference,
' save errors appear in a message box, ValoriModificati fires on every edit, and ValoriSalvati
' fires after each load and each successful save.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Forms.ModuloFunzioni

Public Class ProprietàTipoPianoOperativo

#Region "Parametri rentador della maschera"
    ''' <summary>
    ''' The chosen action decides both which loader CaricaDati runs and which stored procedure
    ''' ScriviDati calls, so create and modify at the same level save through the same call.
    ''' </summary>
    Private TipoAzioneControllo_internal As TipoAzioneControllo
    Private LongDateTimeFormat_internal As String

    ''' <summary>
    ''' Connection settings, set only by CaricaDati. Every loader and ScriviDati build their SP
    ''' object and connection string from these fields, so CaricaDati must run before any of them.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 30

    ''' <summary>
    ''' Keys of the record: the organization plus one SID per level. A level-N query filters on the
    ''' organization and the first N SIDs.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    Private SIDTipoPianoOperativo1_internal As Guid = GUID_NULLO
    Private SIDTipoPianoOperativo2_internal As Guid = GUID_NULLO
    Private SIDTipoPianoOperativo3_internal As Guid = GUID_NULLO

    Private DescrizioneTipoPianoOperativo_internal As String = ""
    ''' <summary>
    ''' The Ereditato flags hold the value computed for the parent level, and the plain flags hold
    ''' the value stored on this row. Disattivato is locked when the parent value is True, while
    ''' ConsentiAperturaAllUsers is locked when the parent value is False.
    ''' </summary>
    Private SwDisattivatoEreditato_internal As Boolean = False
    Private SwDisattivato_internal As Boolean = False
    Private SwConsentiAperturaAllUsersEreditato_internal As Boolean = False
    Private SwConsentiAperturaAllUsers_internal As Boolean = False
    Private NoteTipoPianoOperativo_internal As String = ""

    Private DescrizioneOperatoreModifica_internal As String = ""
    ''' <summary>
    ''' DATA_DUMMY marks a modification date that could not be read; the loaders compare against it
    ''' to leave the date label empty.
    ''' </summary>
    Private DataModifica_internal As Date = DATA_DUMMY

    ''' <summary>
    ''' Load error flag and message shared by all loaders. The shown code only ever sets the flag to
    ''' True, and every loader except the level-3 one skips its query when the flag is already True.
    ''' </summary>
    Private SwErroreCaricamentoDati_internal As Boolean = False
    Private StringaErroreCaricamentoDati_internal As String = ""

    Private Icone_internal As New Icone()

    ''' <summary>
    ''' Starts True and is set to False as the last step of CaricaDati.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True

#End Region

#Region "Proprietà pubbliche della maschera"
#End Region

#Region "Eventi della maschera"
    ''' <summary>
    ''' Raised by each control's change handler, including when the loaders or
    ''' ImpostaDatiNuovoPianoOperativo assign values to those controls.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised at the end of CaricaDati whether or not the load succeeded, and by ScriviDati only
    ''' after a save without error.
    ''' </summary>
    Public Event ValoriSalvati()
#End Region


    Public Sub New()

        ' Chiamata richiesta da progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Runs when the control loads: it localizes the captions, clears the background of the
    ''' controls drawn over images, and then sets the tab order.
    ''' </summary>
    Private Sub ProprietàTipoProblema_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' traduzione delle label
        GlobalizzaControlli()

        'decolorazione etichette su immagini  
        LabelDescrizioneTipoPianoOperativo.BackColor = Color.Transparent
        CheckBoxDisattivato.BackColor = Color.Transparent
        CheckBoxConsentiAperturaAllUsers.BackColor = Color.Transparent
        LabelNoteTipoPianoOperativo.BackColor = Color.Transparent
        LabelDescrizioneUltimaModifica.BackColor = Color.Transparent

        'ordinamento del tabstop
        Dim CounterTabIndex As Integer = 0
        ' The counter gives consecutive indices: description 0, Disattivato 1,
        ' ConsentiAperturaAllUsers 2, notes 3. Inserting a control means adding one more
        ' assignment in the right position.
        TextBoxDescrizioneTipoPianoOperativo.TabIndex = CounterTabIndex : CounterTabIndex = CounterTabIndex + 1
        CheckBoxDisattivato.TabIndex = CounterTabIndex : CounterTabIndex = CounterTabIndex + 1
        CheckBoxConsentiAperturaAllUsers.TabIndex = CounterTabIndex : CounterTabIndex = CounterTabIndex + 1
        TextBoxNoteTipoPianoOperativo.TabIndex = CounterTabIndex

    End Sub

    ''' <summary>
    ''' Called from the Load handler. Each caption is replaced with its resource string.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        LabelDescrizioneTipoPianoOperativo.Text = My.Resources.Descrizione_del_tipo_di_Piano_Operativo
        LabelNoteTipoPianoOperativo.Text = My.Resources.Note_estese_del_tipo_di_Piano_Operativo

        Me.CheckBoxDisattivato.Text = My.Resources.Disattivato

        Me.CheckBoxConsentiAperturaAllUsers.Text = My.Resources.Consenti_l_uso_a_tutti_gli_utenti

        Me.LabelDescrizioneUltimaModifica.Text = My.Resources.Ultima_modifica

    End Sub

    ''' <summary>
    ''' Returns the description as last read by a loader or last saved by ScriviDati, not the text
    ''' box's live text. For a new type it keeps its initial empty value until a successful save.
    ''' </summary>
    Public ReadOnly Property DescrizioneTipoPianoOperativo As String

        Get
            DescrizioneTipoPianoOperativo = DescrizioneTipoPianoOperativo_internal
        End Get

    End Property

#Region "Routine di caricamento e salvataggio dati"

    ''' <summary>
    ''' This is the entry point and must be called before ScriviDati. It copies the parameters into
    ''' fields, then picks a branch from TipoAzione. The result goes back only through the two ByRef
    ''' parameters.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo,
                          ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16,
                          ByVal SIDOrganizzazione As Guid,
                          ByVal SIDTipoPianoOperativo1 As Guid, ByVal SIDTipoPianoOperativo2 As Guid, ByVal SIDTipoPianoOperativo3 As Guid,
                          ByVal LongDateTimeFormat As String,
                          ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String)

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut)

#If DEBUG Then
        ' Compiled only in DEBUG builds. It collects the received parameters into a list and hands
        ' it to ListaDebugToString.
        Dim dbg As New List(Of String) From {"in CaricaDati di ProprietàTipoPianoOperativo.vb", vbCrLf}

        dbg.Add("parametri ricevuti: ")
        dbg.AddRange({"TipoAzione-->" & TipoAzione.ToString, vbCrLf})
        dbg.AddRange({"NomeServer-->" & NomeServer, " NomeDatabase-->" & NomeDatabase, vbCrLf})
        dbg.AddRange({"SIDOrganizzazione-->" & SIDOrganizzazione.ToString, vbCrLf})
        dbg.AddRange({"SIDTipoPianoOperativo1-->" & SIDTipoPianoOperativo1.ToString, vbCrLf})
        dbg.AddRange({"SIDTipoPianoOperativo2-->" & SIDTipoPianoOperativo2.ToString, vbCrLf})
        dbg.AddRange({"SIDTipoPianoOperativo3-->" & SIDTipoPianoOperativo3.ToString, vbCrLf})
        dbg.AddRange({"LongDateTimeFormat-->" & LongDateTimeFormat, vbCrLf})
        dbg.ListaDebugToString()

#End If


        ' reset stringa di connessione
        TipoAzioneControllo_internal = TipoAzione

        ' These fields are overwritten on every call, so a later call points all loaders and
        ' ScriviDati at the new server, database and keys.
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut

        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoPianoOperativo1_internal = SIDTipoPianoOperativo1
        SIDTipoPianoOperativo2_internal = SIDTipoPianoOperativo2
        SIDTipoPianoOperativo3_internal = SIDTipoPianoOperativo3

        LongDateTimeFormat_internal = LongDateTimeFormat


        'imposta stringa connessione e i tre sid per eventuali aggiornamenti condivisi


        '++++++++++++++++++++++++
        Select Case TipoAzioneControllo_internal

            ' A new level-1 type has no parent, so no inherited flags are read and the check boxes
            ' keep their current state.
            Case TipoAzioneControllo.CREA_LIVELLO_1

                PictureBoxTipoPianoOperativo1.Visible = True
                PictureBoxTipoPianoOperativo2.Visible = False
                PictureBoxTipoPianoOperativo3.Visible = False

                ImpostaDatiNuovoPianoOperativo()

            Case TipoAzioneControllo.CREA_LIVELLO_2

                PictureBoxTipoPianoOperativo1.Visible = False
                PictureBoxTipoPianoOperativo2.Visible = True
                PictureBoxTipoPianoOperativo3.Visible = False

                ' The level-1 parent's flags are read before the texts are preset.
                ' ImpostaDatiNuovoPianoOperativo changes only text boxes and labels, so the locks
                ' set here survive it.
                CaricaDatiEreditatiDaTipoPianoOperativo1()
                ImpostaDatiNuovoPianoOperativo()

            Case TipoAzioneControllo.CREA_LIVELLO_3

                PictureBoxTipoPianoOperativo1.Visible = False
                PictureBoxTipoPianoOperativo2.Visible = False
                PictureBoxTipoPianoOperativo3.Visible = True

                ' For a new level-3 type the parent is level 2, so the inherited flags are
                ' computed from the level-1 and level-2 SIDs.
                CaricaDatiEreditatiDaTipoPianoOperativo2()
                ImpostaDatiNuovoPianoOperativo()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1

                PictureBoxTipoPianoOperativo1.Visible = True
                PictureBoxTipoPianoOperativo2.Visible = False
                PictureBoxTipoPianoOperativo3.Visible = False

                ' The loaders' Boolean results are ignored here. Their outcome reaches the caller
                ' only through the shared error fields.
                CaricaDatiTipoPianoOperativo1()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_2
                PictureBoxTipoPianoOperativo1.Visible = False
                PictureBoxTipoPianoOperativo2.Visible = True
                PictureBoxTipoPianoOperativo3.Visible = False

                CaricaDatiTipoPianoOperativo2()

            Case TipoAzioneControllo.MODIFICA_LIVELLO_3
                PictureBoxTipoPianoOperativo1.Visible = False
                PictureBoxTipoPianoOperativo2.Visible = False
                PictureBoxTipoPianoOperativo3.Visible = True

                CaricaDatiTipoPianoOperativo3()

            ' Any other action leaves the controls untouched and reports the unsupported-function
            ' message.
            Case Else
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = My.Resources.Il_controllo_non_supporta_la_funzione_richiesta

        End Select
        '++++++++++++++++++++++++


        RaiseEvent ValoriSalvati()

        ' The event above fires after all controls are filled, so it follows every
        ' ValoriModificati raised by their setters. The ByRef outputs copy the shared fields, so a
        ' failure left by any earlier call on this instance is reported here too.
        SwErroreCaricamentoDati = SwErroreCaricamentoDati_internal
        StringaErroreCaricamentoDati = StringaErroreCaricamentoDati_internal

        SwControlloInCaricamento_internal = False

    End Sub

    ''' <summary>
    ''' Presets a new type with the default description resource, empty notes and empty
    ''' last-modified labels. It leaves the check boxes and internal fields alone, so inherited
    ''' locks and the DescrizioneTipoPianoOperativo property keep their values.
    ''' </summary>
    Public Sub ImpostaDatiNuovoPianoOperativo()

        ' Questa routine carica solo i dati minimi per permettere figure inserendo le ereditarietà non forzate'
#If DEBUG Then
        Dim dbg As New List(Of String) From {"In ImpostaDatiNuovoPianoOperativo di ProprietàTipoPianoOperativo.vb", vbCrLf}
#End If
        TextBoxDescrizioneTipoPianoOperativo.Text = My.Resources.Nuovo_tipo_di_Piano_Operativo
        TextBoxNoteTipoPianoOperativo.Text = ""

        LabelOperatoreUltimaModifica.Text = ""
        LabelDataUltimaModifica.Text = ""

#If DEBUG Then
        dbg.AddRange({"uscita da routine: ", vbCrLf})
        dbg.ListaDebugToString()
#End If

    End Sub

    ''' <summary>
    ''' Reads the level-1 row for the stored organization and SID into the fields and controls. It
    ''' returns True when the shared error flag is clear; because that flag is tested first, an
    ''' earlier failure makes it return False without querying.
    ''' </summary>
    Public Function CaricaDatiTipoPianoOperativo1() As Boolean
        '++
        ' Questa routine carica i dati relativi a un tipo piano operativo di livello 1
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in CaricaDatiTipoPianoOperativo1", vbCrLf}
#End If

        Dim i As Integer = 0
        Dim ConnessioneSQL As SqlConnection
        Dim CommandSQL As SqlCommand
        Dim RdrSQL As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ' The connection string comes from the SP helper, built from the stored server and
        ' database names.
        ConnessioneSQL = New SqlConnection(ProceduraSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' If the open fails, the error fields are set and everything below is skipped,
            ' including the Close call.
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try

        If SwErroreCaricamentoDati_internal = False Then

            Sql = "select DescrizioneTipoPianoOperativo1, SwDisattivato, SwConsentiAperturaAllUsers,"
            ' suser_sname turns the stored operator SID into a login name. It can yield NULL,
            ' which is handled when the column is read.
            Sql = Sql & "   NoteTipoPianoOperativo1, suser_sname(SIDOperatoreModifica), DataModifica"
            Sql = Sql & " from TipiPianoOperativo1"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

#If DEBUG Then
            dbg.AddRange({Sql, vbCrLf})
            dbg.ListaDebugToString()
#End If

            ' The keys are passed as typed parameters and are not concatenated into the SQL text.
            CommandSQL = New SqlCommand(Sql, ConnessioneSQL)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
            Try
                RdrSQL = CommandSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try


            If SwErroreCaricamentoDati_internal = False Then

                With RdrSQL

                    ' With no row the keys match nothing, and the object-not-found message is
                    ' reported. Only the first row is ever read.
                    If .HasRows Then

                        .Read()

                        ' The index walks the select list in order: 0 description, 1 Disattivato,
                        ' 2 ConsentiAperturaAllUsers, 3 notes, 4 operator, 5 date. Changing the
                        ' column order in the SQL requires changing these reads to match.
                        i = 0
                        DescrizioneTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        SwDisattivato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsers_internal = .GetBoolean(i) : i += 1
                        NoteTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        ' A NULL in this column makes GetString throw, so the operator name falls
                        ' back to an empty string. The date below falls back to DATA_DUMMY in the
                        ' same way.
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(i))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try

                        ' The index is advanced outside the Try, so the date is read from column 5
                        ' even when the operator read failed.
                        i += 1
                        Try
                            DataModifica_internal = .GetDateTime(i)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try

                        'popolamento controlli

                        TextBoxDescrizioneTipoPianoOperativo.Text = DescrizioneTipoPianoOperativo_internal
                        ' Level 1 has no parent, so both stored flags are shown as they are and
                        ' the boxes are never locked here.
                        CheckBoxDisattivato.Checked = SwDisattivato_internal
                        CheckBoxConsentiAperturaAllUsers.Checked = SwConsentiAperturaAllUsers_internal
                        TextBoxNoteTipoPianoOperativo.Text = NoteTipoPianoOperativo_internal

                        LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal

                        ' DATA_DUMMY means no date was read, so the label is blanked instead of
                        ' showing the formatted sentinel.
                        If DataModifica_internal <> DATA_DUMMY Then
                            LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            LabelDataUltimaModifica.Text = ""
                        End If

                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If

                    ' The reader is closed before its connection.
                    .Close()

                End With

            End If

            ' This Close is reached even when ExecuteReader failed, because it sits outside the
            ' inner test.
            ConnessioneSQL.Close()

        End If

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Reads only the two flags a level-1 type imposes on its children, used when a level-2 type is
    ''' created under it. The description and notes fields are not touched.
    ''' </summary>
    Public Function CaricaDatiEreditatiDaTipoPianoOperativo1() As Boolean
        '++
        ' Questa routine carica i dati ereditati relativi a un tipo piano operativo di livello 1
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in CaricaDatiEreditatiDaTipoPianoOperativo1", vbCrLf}
#End If

        Dim i As Integer = 0
        Dim ConnessioneSQL As SqlConnection
        Dim CommandSQL As SqlCommand
        Dim RdrSQL As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ConnessioneSQL = New SqlConnection(ProceduraSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try

        If SwErroreCaricamentoDati_internal = False Then

            ' Both database functions receive the row's organization and level-1 SID, with fixed
            ' literals in the level-2 and level-3 positions.
            Sql = "select dbo.FNTipoPianoOperativoDisattivato(SIDOrganizzazione, SIDTipoPianoOperativo1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   dbo.FNTipoPianoOperativoConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoPianoOperativo1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000')"
            Sql = Sql & " from TipiPianoOperativo1"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"

#If DEBUG Then
            dbg.AddRange({Sql, vbCrLf})
            dbg.ListaDebugToString()
#End If

            CommandSQL = New SqlCommand(Sql, ConnessioneSQL)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
            Try
                RdrSQL = CommandSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try


            If SwErroreCaricamentoDati_internal = False Then

                With RdrSQL

                    If .HasRows Then

                        .Read()

                        i = 0
                        ' Only two columns come back: 0 is the computed Disattivato and 1 is the
                        ' computed ConsentiAperturaAllUsers.
                        SwDisattivatoEreditato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsersEreditato_internal = .GetBoolean(i)


                        ' If the parent is deactivated, the child is shown deactivated and the box
                        ' is locked. If the parent value is False, the box is left as it was.
                        If SwDisattivatoEreditato_internal Then
                            PictureBoxDisattivatoNonEreditato.Visible = True
                            CheckBoxDisattivato.Enabled = False
                            CheckBoxDisattivato.Checked = True
                        End If

                        ' The sense is reversed here: a parent value of False forces
                        ' ConsentiAperturaAllUsers off and locks it, while True leaves the box
                        ' editable. For example, parent values (True, False) lock Disattivato
                        ' checked and ConsentiAperturaAllUsers unchecked.
                        If Not SwConsentiAperturaAllUsersEreditato_internal Then
                            PictureBoxConsentiAperturaAllUsersNonEreditato.Visible = True
                            CheckBoxConsentiAperturaAllUsers.Enabled = False
                            CheckBoxConsentiAperturaAllUsers.Checked = False
                        End If

                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If

                    .Close()

                End With

            End If

            ConnessioneSQL.Close()

        End If

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Reads a level-2 row in one query, together with the flags computed for its level-1 parent.
    ''' For each flag it then shows either the stored value or the parent's constraint.
    ''' </summary>
    Public Function CaricaDatiTipoPianoOperativo2() As Boolean
        '++
        ' Questa routine carica i dati relativi a un tipo pianp operativo di livello 2
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in CaricaDatiTipoPianoOperativo2", vbCrLf}
#End If

        Dim i As Integer = 0
        Dim ConnessioneSQL As SqlConnection
        Dim CommandSQL As SqlCommand
        Dim RdrSQL As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ConnessioneSQL = New SqlConnection(ProceduraSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try

        If SwErroreCaricamentoDati_internal = False Then

            Sql = "select DescrizioneTipoPianoOperativo2,"
            ' The computed columns take only the level-1 SID, so they describe the parent rather
            ' than this row.
            Sql = Sql & "   dbo.FNTipoPianoOperativoDisattivato(SIDOrganizzazione, SIDTipoPianoOperativo1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   SwDisattivato,"
            Sql = Sql & "   dbo.FNTipoPianoOperativoConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoPianoOperativo1, '00000000-0000-0000-0000-000000000000', '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   SwConsentiAperturaAllUsers,"
            Sql = Sql & "   NoteTipoPianoOperativo2, suser_sname(SIDOperatoreModifica), DataModifica"
            Sql = Sql & " from TipiPianoOperativo2"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql = Sql & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"

#If DEBUG Then
            dbg.AddRange({Sql, vbCrLf})
            dbg.ListaDebugToString()
#End If

            CommandSQL = New SqlCommand(Sql, ConnessioneSQL)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
            Try
                RdrSQL = CommandSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try


            If SwErroreCaricamentoDati_internal = False Then

                With RdrSQL

                    If .HasRows Then

                        .Read()

                        i = 0
                        ' Column indices: 0 description, 1 parent Disattivato, 2 own Disattivato,
                        ' 3 parent ConsentiAperturaAllUsers, 4 own ConsentiAperturaAllUsers, 5
                        ' notes, 6 operator, 7 date.
                        DescrizioneTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        SwDisattivatoEreditato_internal = .GetBoolean(i) : i += 1
                        SwDisattivato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsersEreditato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsers_internal = .GetBoolean(i) : i += 1
                        NoteTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(i))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try

                        i += 1
                        Try
                            DataModifica_internal = .GetDateTime(i)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try

                        'popolamento controlli
                        If Not SwDisattivatoEreditato_internal Then
                            ' The stored flag is shown only when the parent does not force
                            ' deactivation. Under a deactivated parent, even a row stored as False
                            ' is displayed checked and locked.
                            CheckBoxDisattivato.Checked = SwDisattivato_internal
                        Else
                            PictureBoxDisattivatoNonEreditato.Visible = True
                            CheckBoxDisattivato.Enabled = False
                            CheckBoxDisattivato.Checked = True
                        End If

                        If SwConsentiAperturaAllUsersEreditato_internal Then
                            ' The stored ConsentiAperturaAllUsers value is shown only when the
                            ' parent allows it. Under a parent value of False the box is unchecked
                            ' and locked, whatever the row holds.
                            CheckBoxConsentiAperturaAllUsers.Checked = SwConsentiAperturaAllUsers_internal
                        Else
                            PictureBoxConsentiAperturaAllUsersNonEreditato.Visible = True
                            CheckBoxConsentiAperturaAllUsers.Enabled = False
                            CheckBoxConsentiAperturaAllUsers.Checked = False
                        End If

                        TextBoxDescrizioneTipoPianoOperativo.Text = DescrizioneTipoPianoOperativo_internal
                        TextBoxNoteTipoPianoOperativo.Text = NoteTipoPianoOperativo_internal

                        LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal

                        If DataModifica_internal <> DATA_DUMMY Then
                            LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            LabelDataUltimaModifica.Text = ""
                        End If

                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If

                    .Close()

                End With

            End If

            ConnessioneSQL.Close()

        End If

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Works like CaricaDatiEreditatiDaTipoPianoOperativo1 but prepares a new level-3 type, reading
    ''' the parent's row from the level-2 table.
    ''' </summary>
    Public Function CaricaDatiEreditatiDaTipoPianoOperativo2() As Boolean
        '++
        ' Questa routine carica i dati ereditati relativi a un tipo pianp operativo di livello 2
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in CaricaDatiEreditatiDaTipoPianoOperativo2", vbCrLf}
#End If

        Dim i As Integer = 0
        Dim ConnessioneSQL As SqlConnection
        Dim CommandSQL As SqlCommand
        Dim RdrSQL As SqlDataReader = Nothing
        Dim Sql As String = ""

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ConnessioneSQL = New SqlConnection(ProceduraSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try

        If SwErroreCaricamentoDati_internal = False Then

            ' The level-1 and level-2 SIDs come from the row, and the level-3 position gets a
            ' fixed literal.
            Sql = "select dbo.FNTipoPianoOperativoDisattivato(SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   dbo.FNTipoPianoOperativoConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, '00000000-0000-0000-0000-000000000000')"
            Sql = Sql & " from TipiPianoOperativo2"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql = Sql & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"

#If DEBUG Then
            dbg.AddRange({Sql, vbCrLf})
            dbg.ListaDebugToString()
#End If

            CommandSQL = New SqlCommand(Sql, ConnessioneSQL)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
            Try
                RdrSQL = CommandSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try


            If SwErroreCaricamentoDati_internal = False Then

                With RdrSQL

                    If .HasRows Then

                        .Read()

                        i = 0
                        SwDisattivatoEreditato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsersEreditato_internal = .GetBoolean(i)


                        ' Uses the same locking rules as the level-1 variant: the Disattivato box
                        ' locks checked on True, and the ConsentiAperturaAllUsers box locks
                        ' unchecked on False.
                        If SwDisattivatoEreditato_internal Then
                            PictureBoxDisattivatoNonEreditato.Visible = True
                            CheckBoxDisattivato.Enabled = False
                            CheckBoxDisattivato.Checked = True
                        End If

                        If Not SwConsentiAperturaAllUsersEreditato_internal Then
                            PictureBoxConsentiAperturaAllUsersNonEreditato.Visible = True
                            CheckBoxConsentiAperturaAllUsers.Enabled = False
                            CheckBoxConsentiAperturaAllUsers.Checked = False
                        End If

                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If

                    .Close()

                End With

            End If

            ConnessioneSQL.Close()

        End If

        Return Not SwErroreCaricamentoDati_internal

    End Function

    ''' <summary>
    ''' Loads a level 3 type together with the constraint of its level 2 parent; the stored flag is
    ''' shown only where the parent leaves it free.
    ''' </summary>
    Public Function CaricaDatiTipoPianoOperativo3() As Boolean
        '++
        ' Questa routine carica i dati relativi a un tipo pianp operativo di livello 3
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in CaricaDatiTipoPianoOperativo3", vbCrLf}
#End If

        Dim i As Integer = 0
        Dim ConnessioneSQL As SqlConnection
        Dim CommandSQL As SqlCommand
        Dim RdrSQL As SqlDataReader = Nothing
        ' A local flag replaces the shared field, so an error left by an earlier load does not
        ' stop this query. The message, however, still goes to the shared field.
        Dim SwErroreCaricamentoDati As Boolean

        Dim Sql As String = ""

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ConnessioneSQL = New SqlConnection(ProceduraSP.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ConnessioneSQL.Open()
        Catch ex As Exception
            SwErroreCaricamentoDati = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try

        If SwErroreCaricamentoDati = False Then

            Sql = "select DescrizioneTipoPianoOperativo3,"
            ' The parent constraint for a level-3 row is computed from its level-1 and level-2
            ' SIDs.
            Sql = Sql & "   dbo.FNTipoPianoOperativoDisattivato(SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   SwDisattivato,"
            Sql = Sql & "   dbo.FNTipoPianoOperativoConsentiAperturaAllUsers(SIDOrganizzazione, SIDTipoPianoOperativo1, SIDTipoPianoOperativo2, '00000000-0000-0000-0000-000000000000'),"
            Sql = Sql & "   SwConsentiAperturaAllUsers,"
            Sql = Sql & "   NoteTipoPianoOperativo3, suser_sname(SIDOperatoreModifica), DataModifica"
            Sql = Sql & " from TipiPianoOperativo3"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoPianoOperativo1 = @SIDTipoPianoOperativo1"
            Sql = Sql & "   and SIDTipoPianoOperativo2 = @SIDTipoPianoOperativo2"
            Sql = Sql & "   and SIDTipoPianoOperativo3 = @SIDTipoPianoOperativo3"

#If DEBUG Then
            dbg.AddRange({Sql, vbCrLf})
            dbg.ListaDebugToString()
#End If

            CommandSQL = New SqlCommand(Sql, ConnessioneSQL)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo1", SIDTipoPianoOperativo1_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo2", SIDTipoPianoOperativo2_internal)
            CommandSQL.Parameters.AddWithValue("@SIDTipoPianoOperativo3", SIDTipoPianoOperativo3_internal)
            Try
                RdrSQL = CommandSQL.ExecuteReader()
            Catch ex As Exception
                SwErroreCaricamentoDati = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try


            If SwErroreCaricamentoDati = False Then

                With RdrSQL

                    If .HasRows Then

                        .Read()

                        i = 0
                        ' The columns come in the same order as in the level-2 query, so the index
                        ' sequence matches: 0 description through 7 date.
                        DescrizioneTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        SwDisattivatoEreditato_internal = .GetBoolean(i) : i += 1
                        SwDisattivato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsersEreditato_internal = .GetBoolean(i) : i += 1
                        SwConsentiAperturaAllUsers_internal = .GetBoolean(i) : i += 1
                        NoteTipoPianoOperativo_internal = Trim(.GetString(i)) : i += 1
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(i))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try

                        i += 1
                        Try
                            DataModifica_internal = .GetDateTime(i)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try

                        'popolamento controlli
                        If Not SwDisattivatoEreditato_internal Then
                            ' Uses the same display and locking rules as the level-2 loader.
                            CheckBoxDisattivato.Checked = SwDisattivato_internal
                        Else
                            PictureBoxDisattivatoNonEreditato.Visible = True
                            CheckBoxDisattivato.Enabled = False
                            CheckBoxDisattivato.Checked = True
                        End If

                        If SwConsentiAperturaAllUsersEreditato_internal Then
                            CheckBoxConsentiAperturaAllUsers.Checked = SwConsentiAperturaAllUsers_internal
                        Else
                            PictureBoxConsentiAperturaAllUsersNonEreditato.Visible = True
                            CheckBoxConsentiAperturaAllUsers.Enabled = False
                            CheckBoxConsentiAperturaAllUsers.Checked = False
                        End If

                        TextBoxDescrizioneTipoPianoOperativo.Text = DescrizioneTipoPianoOperativo_internal
                        TextBoxNoteTipoPianoOperativo.Text = NoteTipoPianoOperativo_internal

                        LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal

                        If DataModifica_internal <> DATA_DUMMY Then
                            LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            LabelDataUltimaModifica.Text = ""
                        End If

                    Else
                        SwErroreCaricamentoDati = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                    End If

                    .Close()

                End With

            End If

            ConnessioneSQL.Close()

        End If

        ' Only a failure is copied into the shared field, so a success here never clears an
        ' earlier error that CaricaDati will report.
        If SwErroreCaricamentoDati Then SwErroreCaricamentoDati_internal = True

        ' The result reflects this call alone, unlike the other loaders, whose result reflects the
        ' shared field.
        Return Not SwErroreCaricamentoDati

    End Function

    ''' <summary>
    ''' Saves the current control values through the create-or-modify procedure of the current
    ''' level, using the keys stored by CaricaDati. The same call serves both creating and modifying
    ''' at each level.
    ''' </summary>
    Public Function ScriviDati() As Boolean
        '++
        ' Questa routine salva i dati del tipo di piano operativo del livello corrente
        '--
#If DEBUG Then
        Dim dbg As New List(Of String) From {"in ScriviDati", vbCrLf}
#End If

        Dim ProceduraSP As SP = New SP(ConnectionTimeOut_internal)

        ' This status is local and separate from the load error fields, so a failed load does not
        ' block a save.
        Dim SwErroreProcedura = False
        Dim StringaErrore = ""

        '++++++++++++++++++++++++
        Select Case TipoAzioneControllo_internal

            ' The texts are trimmed before sending, and the check boxes are sent as displayed, so
            ' a value forced by a parent lock is the one written.
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_1

                'creazione del nuovo tipo di piano operativo 1

                ProceduraSP.SPTipoPianoOperativo1CreaOModifica(NomeServer_internal, NomeDatabase_internal,
                    SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal,
                    Trim(TextBoxDescrizioneTipoPianoOperativo.Text),
                    CheckBoxDisattivato.Checked, CheckBoxConsentiAperturaAllUsers.Checked, Trim(TextBoxNoteTipoPianoOperativo.Text))
                ' The error flag and text are read from the SP object after the call returns.
                SwErroreProcedura = ProceduraSP.ErroreProcedura
                StringaErrore = ProceduraSP.DescrizioneErrore


            ' Level 2 passes SIDs 1 and 2; level 3 below passes all three.
            Case TipoAzioneControllo.CREA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_2

                'creazione del nuovo tipo di piano operativo 2

                ProceduraSP.SPTipoPianoOperativo2CreaOModifica(NomeServer_internal, NomeDatabase_internal,
                    SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal,
                    Trim(TextBoxDescrizioneTipoPianoOperativo.Text),
                    CheckBoxDisattivato.Checked, CheckBoxConsentiAperturaAllUsers.Checked, Trim(TextBoxNoteTipoPianoOperativo.Text))
                SwErroreProcedura = ProceduraSP.ErroreProcedura
                StringaErrore = ProceduraSP.DescrizioneErrore


            Case TipoAzioneControllo.CREA_LIVELLO_3, TipoAzioneControllo.MODIFICA_LIVELLO_3

                'creazione del nuovo tipo di piano operativo 3

                ProceduraSP.SPTipoPianoOperativo3CreaOModifica(NomeServer_internal, NomeDatabase_internal,
                    SIDOrganizzazione_internal, SIDTipoPianoOperativo1_internal, SIDTipoPianoOperativo2_internal, SIDTipoPianoOperativo3_internal,
                    Trim(TextBoxDescrizioneTipoPianoOperativo.Text),
                    CheckBoxDisattivato.Checked, CheckBoxConsentiAperturaAllUsers.Checked, Trim(TextBoxNoteTipoPianoOperativo.Text))
                SwErroreProcedura = ProceduraSP.ErroreProcedura
                StringaErrore = ProceduraSP.DescrizioneErrore

            ' For an unknown action nothing is written and the unsupported-function message is
            ' shown.
            Case Else
                SwErroreProcedura = True
                StringaErrore = My.Resources.Il_controllo_non_supporta_la_funzione_richiesta

        End Select
        '++++++++++++++++++++++++

        If SwErroreProcedura Then

            ' The failure is reported only to the user here. No event is raised and the cached
            ' description stays unchanged.
            MsgBox(StringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        Else

            ' The saved description is cached for the read-only property before listeners are
            ' notified, so ValoriSalvati handlers read the new text.
            DescrizioneTipoPianoOperativo_internal = Trim(Me.TextBoxDescrizioneTipoPianoOperativo.Text)

            RaiseEvent ValoriSalvati()

        End If

        ' The result comes from SwErroreProcedura, which also covers an unsupported action.
        Return Not SwErroreProcedura

    End Function

#End Region

#Region "Gestori degli eventi dei controlli"

    ''' <summary>
    ''' Each handler only forwards the change as ValoriModificati. They also fire when the loaders
    ''' or ImpostaDatiNuovoPianoOperativo assign text, as long as the text actually differs.
    ''' </summary>
    Private Sub TextBoxDescrizionePianoOperativo_TextChanged(ByVal sender As System.Object,
                                                              ByVal e As System.EventArgs) Handles TextBoxDescrizioneTipoPianoOperativo.TextChanged
        '++
        ' Gestore dell'evento di modifica del campo (text) 
        '--

        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Forced locks in the loaders also raise this, but only when the assignment actually changes
    ''' Checked.
    ''' </summary>
    Private Sub CheckBoxDisattivato_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxDisattivato.CheckedChanged
        '++
        ' Gestore dell'evento di modifica del controllo (checked) 
        '--

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub CheckBoxConsentiAperturaAllUsers_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxConsentiAperturaAllUsers.CheckedChanged
        '++
        ' Gestore dell'evento di modifica del controllo (checked) 
        '--

        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxNoteProblema_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteTipoPianoOperativo.TextChanged
        '++
        ' Gestore dell'evento di modifica del controllo 
        '--

        RaiseEvent ValoriModificati()
    End Sub

#End Region

End Class
