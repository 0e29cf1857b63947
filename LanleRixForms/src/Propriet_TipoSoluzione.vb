' A Windows Forms user control that shows and edits the description and notes of a solution type
' at one of three nested levels. Each record is keyed by the organization SID plus the SIDs of its
' own level and every parent level. CaricaDati must run first: it stores the connection settings,
' keys and action in instance fields, shows the level's picture box, and then either blanks the
' inputs for a new record or reads the existing one with a direct query. ScriviDati later uses the
' same stored action and keys to pick the level's create-or-modify stored procedure, and sends it
' the trimmed text box contents. Edits raise ValoriModificati through the TextChanged handlers,
' and ValoriSalvati follows each load and each successful save.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliMicrosoft.OptionBoxManagement
Imports System.Data.SqlClient
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStandard
Imports LanleRix.ModuliBase.ModuloFunzioni

''' <summary>
''' Holds no record data until CaricaDati runs; every field below is filled there or by the read
''' methods, and ScriviDati then uses them.
''' </summary>
Public Class ProprietàTipoSoluzione

    Inherits System.Windows.Forms.UserControl
    ' ================================================================================================
    ' COMPONENTI PER LA GESTIONE DEI VALORI DA CONTROLLARE NEL CONTROLLO 
    ' ================================================================================================
    Private TipoAzioneControllo_internal As LanleRix.Forms.TipoAzioneControllo
    ''' <summary>
    ''' Passed to Format only when a modification date was actually read, so a create-mode load
    ''' never uses it.
    ''' </summary>
    Private LongDateTimeFormat_internal As String                           ' formato date/time lungo
    ''' <summary>
    ''' Server, database and timeout are stored by CaricaDati so that the read methods and
    ''' ScriviDati, which take no parameters, can each build their own SP helper and connection.
    ''' </summary>
    Private NomeServer_internal As String = ""                              ' nome del server cui connettersi per ricavare i dati
    Private NomeDatabase_internal As String = ""                            ' nome della base dati
    Private ConnectionTimeOut_internal As Short = 30                        ' massima attesa per il completamento della connessione
    ''' <summary>
    ''' Together with the three level SIDs below, forms the record key: a level-N record is
    ''' addressed by the organization plus levels 1 to N, so level 3 needs all four values.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO                 ' codice organizzazione
    Private SIDTipoSoluzione1_internal As Guid = GUID_NULLO                 ' Sid tipo soluzione livello 1
    Private SIDTipoSoluzione2_internal As Guid = GUID_NULLO                 ' Sid tipo soluzione livello 2
    Private SIDTipoSoluzione3_internal As Guid = GUID_NULLO                 ' Sid tipo soluzione livello 3
    ''' <summary>
    ''' Holds the description last read from the database or last written by ScriviDati, and is what
    ''' the DescrizioneTipoSoluzione property returns; typing in the text box alone doesn't change
    ''' it.
    ''' </summary>
    Private DescrizioneTipoSoluzione_internal As String = ""                ' descrizione della soluzione
    Private NoteTipoSoluzione_internal As String = ""                       ' note del tipo soluzione
    Private DescrizioneOperatoreModifica_internal As String = ""            ' operatore che ha modificato la soluzione
    ''' <summary>
    ''' DATA_DUMMY serves as the no-date marker: the read methods fall back to it when the date
    ''' column can't be read, and it leaves the date label blank.
    ''' </summary>
    Private DataModifica_internal As DateTime = DATA_DUMMY                  ' data di modifica della soluzione

    ''' <summary>
    ''' CaricaDati sets it back to False at the start of every load, so each load reports only its
    ''' own error.
    ''' </summary>
    Private SwErroreCaricamentoDati_internal As Boolean = False             ' Switch che regola l'errore nell'immissione
    ''' <summary>
    ''' Filled with the exception message from a failed open or query, or with a resource message
    ''' for a missing record or an unsupported action.
    ''' </summary>
    Private StringaErroreCaricamentoDati_internal As String = ""            ' Stringa che contiene il messaggio di errore in immissione
    Private Icone_internal As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone()  ' gestione delle icone per i forms

    ''' <summary>
    ''' Starts True and is set to False at the end of CaricaDati, whatever the outcome of the load.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = True             ' Indica che il controllo è in caricamento da proprietà
    '
    Public Event ValoriModificati()                                         ' evento: valori modificati
    ''' <summary>
    ''' Raised at the end of every CaricaDati call and after each save that the stored procedure
    ''' reports as successful.
    ''' </summary>
    Public Event ValoriSalvati()                                            ' evento: valori salvati


    ''' <summary>
    ''' Runs when the control loads: it localizes the labels, makes three labels transparent so the
    ''' control background shows through, and sets the tab order to description first and notes
    ''' second.
    ''' </summary>
    Private Sub ProprietàTipoProblema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call Me.GlobalizzaControlli()                                   ' globalizza i controlli
        '
        ' label trasparenti
        '
        Me.LabelDescrizioneSoluzione.BackColor = Color.Transparent
        Me.LabelNoteSoluzione.BackColor = Color.Transparent
        '
        Me.LabelDescrizioneUltimaModifica.BackColor = Color.Transparent
        '
        Dim Counter As Integer = 0
        ' tab indexes
        TextBoxDescrizioneSoluzione.TabIndex = Counter

        Counter = Counter + 1
        TextBoxNoteSoluzione.TabIndex = Counter


    End Sub
    ''' <summary>
    ''' Reads the label texts from the project resources, so they follow the resource culture in
    ''' effect at the moment it is called.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        LabelDescrizioneSoluzione.Text = My.Resources.Descrizione_del_tipo_di_soluzione
        LabelNoteSoluzione.Text = My.Resources.Note_estese_del_tipo_di_soluzione
        LabelDescrizioneUltimaModifica.Text = My.Resources.Ultima_modifica
    End Sub

    ''' <summary>
    ''' Returns the stored description, not the live text box contents, so before a save it still
    ''' holds the loaded value; ImpostaDatiNuovoTipoSoluzione doesn't set it, so after a create-mode
    ''' load it keeps its previous value.
    ''' </summary>
    Public ReadOnly Property DescrizioneTipoSoluzione() As String
        Get
            DescrizioneTipoSoluzione = DescrizioneTipoSoluzione_internal
        End Get
    End Property

    ''' <summary>
    ''' Must run before ScriviDati. It stores every parameter, then branches on the action: create
    ''' actions reset the inputs, modify actions read the existing record, and any other action
    ''' reports an error. For example, MODIFICA_LIVELLO_2 with SIDs A, B and C shows only the second
    ''' picture box and reads the TipiSoluzione2 row matching the organization, A and B, ignoring C.
    ''' ValoriSalvati is raised after the branch in every case. The text box assignments have
    ''' already fired ValoriModificati by then, so ValoriSalvati is the last event a listener sees
    ''' from a load.
    ''' </summary>
    Public Sub CaricaDati(ByVal TipoAzione As TipoAzioneControllo, _
                         ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, _
                         ByVal SIDTipoSoluzione1 As Guid, ByVal SIDTipoSoluzione2 As Guid, ByVal SIDTipoSoluzione3 As Guid, _
                         ByVal LongDateTimeFormat As String, _
                         ByRef SwErroreCaricamentoDati As Boolean, ByRef StringaErroreCaricamentoDati As String)
        Dim SP_ As SP = New SP(ConnectionTimeOut)                       ' connessione al db server
        '
        TipoAzioneControllo_internal = TipoAzione
        ' The read methods only ever set this flag and test it before each step, so a True left
        ' over from an earlier call would make them skip the connection and the query entirely.
        SwErroreCaricamentoDati_internal = False
        StringaErroreCaricamentoDati_internal = ""
        '
        ' carica i valori nelle variabili interne per l'update dei parametri
        '
        NomeServer_internal = NomeServer                                ' imposta il parametro database server name 
        NomeDatabase_internal = NomeDatabase                            ' imposta il parametro database name
        ConnectionTimeOut_internal = ConnectionTimeOut                  ' imposta il parametro database connection time out
        SIDOrganizzazione_internal = SIDOrganizzazione                  ' imposta il parametro SIDOrganizzazione
        SIDTipoSoluzione1_internal = SIDTipoSoluzione1                  ' imposta il parametro SIDTipoSoluzione1
        SIDTipoSoluzione2_internal = SIDTipoSoluzione2                  ' imposta il parametro SIDTipoSoluzione2
        SIDTipoSoluzione3_internal = SIDTipoSoluzione3                  ' imposta il parametro SIDTipoSoluzione3
        '
        LongDateTimeFormat_internal = LongDateTimeFormat
        '
        Select Case TipoAzioneControllo_internal
            ' In each branch exactly one of the three picture boxes is made visible, matching the
            ' level being handled.
            Case TipoAzioneControllo.CREA_LIVELLO_1                         ' crea tipo soluzione di livello 1

                Me.PictureBoxTipoSoluzione1.Visible = True
                Me.PictureBoxTipoSoluzione2.Visible = False
                Me.PictureBoxTipoSoluzione3.Visible = False
                ' New records start with the default description text and blank notes and
                ' modification info; the key SIDs are kept exactly as the caller passed them.
                Call ImpostaDatiNuovoTipoSoluzione()
                '

            Case TipoAzioneControllo.CREA_LIVELLO_2                         ' crea tipo soluzione di livello 2

                Me.PictureBoxTipoSoluzione1.Visible = False
                Me.PictureBoxTipoSoluzione2.Visible = True
                Me.PictureBoxTipoSoluzione3.Visible = False
                Call ImpostaDatiNuovoTipoSoluzione()
                '

            Case TipoAzioneControllo.CREA_LIVELLO_3                         ' crea tipo soluzione di livello 3

                Me.PictureBoxTipoSoluzione1.Visible = False
                Me.PictureBoxTipoSoluzione2.Visible = False
                Me.PictureBoxTipoSoluzione3.Visible = True
                Call ImpostaDatiNuovoTipoSoluzione()
                '

            Case TipoAzioneControllo.MODIFICA_LIVELLO_1                     ' modifica tipo soluzione

                Me.PictureBoxTipoSoluzione1.Visible = True
                Me.PictureBoxTipoSoluzione2.Visible = False
                Me.PictureBoxTipoSoluzione3.Visible = False
                ' The Boolean result isn't used here; success or failure is taken from the error
                ' flag and message the read method leaves in the fields.
                Call CaricaDatiTipoSoluzione1()
                '

            Case TipoAzioneControllo.MODIFICA_LIVELLO_2                     ' modifica tipo soluzione

                Me.PictureBoxTipoSoluzione1.Visible = False
                Me.PictureBoxTipoSoluzione2.Visible = True
                Me.PictureBoxTipoSoluzione3.Visible = False
                Call CaricaDatiTipoSoluzione2()
                '

            Case TipoAzioneControllo.MODIFICA_LIVELLO_3                     ' modifica tipo soluzione

                Me.PictureBoxTipoSoluzione1.Visible = False
                Me.PictureBoxTipoSoluzione2.Visible = False
                Me.PictureBoxTipoSoluzione3.Visible = True
                Call CaricaDatiTipoSoluzione3()

            ' Reached by any action value not listed above; picture box visibility is not changed
            ' and the inputs keep their previous contents.
            Case Else                                                       ' va in errore
                SwErroreCaricamentoDati_internal = True
                ' The caller receives this text through the ByRef message parameter, together with
                ' a True flag.
                StringaErroreCaricamentoDati_internal = My.Resources.Il_controllo_non_supporta_la_funzione_richiesta
                '
        End Select
        '
        RaiseEvent ValoriSalvati()
        '
        SwErroreCaricamentoDati = SwErroreCaricamentoDati_internal                      ' restituisce il parametro 
        ' These are read from the instance fields, which are cleared at the start of this
        ' call.
        StringaErroreCaricamentoDati = StringaErroreCaricamentoDati_internal            ' restituisce il parametro 
        '
        SwControlloInCaricamento_internal = False                                       ' indica che il controllo non è più in caricamento
        '
    End Sub
    '
    '
    Public Sub ImpostaDatiNuovoTipoSoluzione()
        ' Setting these texts fires the TextChanged handlers, so ValoriModificati is raised during
        ' a create-mode load as well.
        TextBoxDescrizioneSoluzione.Text = My.Resources.Nuovo_tipo_di_soluzione             ' descrizione
        TextBoxNoteSoluzione.Text = ""
        '
        LabelOperatoreUltimaModifica.Text = ""                                              ' operatore ultima modifica
        ' Both modification labels are cleared because a new record has no operator or date to
        ' show.
        LabelDataUltimaModifica.Text = ""                                                   ' data ultima modifica
        '
    End Sub

    ' ******************************************************************
    '
    Public Function CaricaDatiTipoSoluzione1() As Boolean
        '
        Dim Ind As Integer = 0                                                          ' indice di lettura
        ' Reads one TipiSoluzione1 row for the stored organization and level-1 SID, shows it, and
        ' returns True only if the flag is still clear at the end. It never clears the flag itself
        ' and relies on CaricaDati to reset it; if the flag is already True, nothing is opened or
        ' queried and False is returned.
        Dim Sql1 As SqlClient.SqlConnection                                             ' sqlconnection to database
        Dim XCmd1 As SqlClient.SqlCommand
        Dim XDr1 As SqlClient.SqlDataReader = Nothing
        Dim SQLStmt As String = ""
        '
        Dim SP_ As SP = New SP(ConnectionTimeOut_internal)                               ' crea una connessione al db server
        ' The connection string comes from SP.StringaConnessione with the server and database
        ' stored by CaricaDati; the stored timeout goes to the SP constructor.
        Sql1 = New SqlClient.SqlConnection(SP_.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        Try
            ' An open failure sets the flag with the exception message, and the If below then
            ' skips the query and the reader handling.
            Sql1.Open()                                                                 ' prova ad aprire la connessione
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        '
        ' tutto OK apre la connessione
        '
        If SwErroreCaricamentoDati_internal = False Then
            '
            ' effettua la lettura del record
            '
            SQLStmt = "select DescrizioneTipoSoluzione1,"
            ' Column order matters: the reads below use ordinals 0 to 3 for description, notes,
            ' operator and date. suser_sname turns the stored operator SID into a login name and
            ' returns NULL when it can't resolve it.
            SQLStmt = SQLStmt & "   NoteTipoSoluzione1, suser_sname(SIDOperatoreModifica), DataModifica"
            SQLStmt = SQLStmt & " from TipiSoluzione1"
            ' Each Guid is embedded in its standard hyphenated text form inside quotes, which SQL
            ' Server converts when comparing it with the key column.
            SQLStmt = SQLStmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
            '
            XCmd1 = New SqlClient.SqlCommand(SQLStmt, Sql1)
            '
            Try
                ' A query failure sets the flag and message; the reader then stays Nothing and the
                ' With block below is skipped.
                XDr1 = XCmd1.ExecuteReader                                              ' impartisce il comando sql
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try
            '
            If SwErroreCaricamentoDati_internal = False Then
                '
                With XDr1
                    ' Only the first row is read, and HasRows ensures that Read finds it; an empty
                    ' result counts as a missing object and is reported with the
                    ' L_oggetto_non_esiste resource text.
                    If .HasRows Then                                                    ' Verifica che la query abbia prodotto un risultato
                        .Read()                                                         ' legge il risultato
                        '
                        Ind = 0
                        '
                        DescrizioneTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1
                        ' VB Trim removes leading and trailing spaces, so a stored value of "
                        ' Rete " is shown as "Rete".
                        NoteTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1                                                       ' descrizione operatore ultima modifica
                        ' The operator and date reads are each wrapped on their own: a NULL makes
                        ' GetString or GetDateTime throw, and the field falls back to empty text
                        ' or DATA_DUMMY instead of failing the whole load.
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(Ind))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try
                        '
                        Ind = Ind + 1                                                       ' data ultima modifica
                        Try
                            DataModifica_internal = .GetDateTime(Ind)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        '
                        ' visualizza i valori letti
                        '
                        Me.TextBoxDescrizioneSoluzione.Text = DescrizioneTipoSoluzione_internal
                        ' Assigning the text boxes fires TextChanged, so ValoriModificati is also
                        ' raised during a modify-mode load.
                        Me.TextBoxNoteSoluzione.Text = NoteTipoSoluzione_internal
                        '
                        Me.LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal
                        ' Only a real date is formatted with LongDateTimeFormat; the DATA_DUMMY
                        ' fallback leaves the label empty.
                        If DataModifica_internal <> DATA_DUMMY Then
                            Me.LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            Me.LabelDataUltimaModifica.Text = ""
                        End If
                        '
                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                        '
                    End If
                    '
                    .Close()                                                                ' rilascia il data reader
                    '
                End With
            End If
            '
            Sql1.Close()                                                                    ' rilascia la connessione (chiude)
            '
        End If
        '
        Return Not SwErroreCaricamentoDati_internal
        '
    End Function


    ''' <summary>
    ''' Same steps as CaricaDatiTipoSoluzione1, run against TipiSoluzione2. The row is matched on
    ''' the organization, level-1 and level-2 SIDs, so a level-2 type is found only under its
    ''' level-1 parent.
    ''' </summary>
    Public Function CaricaDatiTipoSoluzione2() As Boolean
        '
        Dim Ind As Integer = 0                                                              ' indice di lettura
        Dim Sql1 As SqlClient.SqlConnection                                                 ' sqlconnection to database
        Dim XCmd1 As SqlClient.SqlCommand
        Dim XDr1 As SqlClient.SqlDataReader = Nothing
        Dim SQLStmt As String = ""
        '
        Dim SP_ As SP = New SP(ConnectionTimeOut_internal)                                  ' crea una connessione al db server
        Sql1 = New SqlClient.SqlConnection(SP_.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        Try
            Sql1.Open()                                                                 ' prova ad aprire la connessione
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        '
        ' tutto OK apre la connessione
        '
        If SwErroreCaricamentoDati_internal = False Then
            '
            ' effettua la lettura del record
            '
            SQLStmt = "select DescrizioneTipoSoluzione2,"
            SQLStmt = SQLStmt & "   NoteTipoSoluzione2, suser_sname(SIDOperatoreModifica), DataModifica"
            SQLStmt = SQLStmt & " from TipiSoluzione2"
            SQLStmt = SQLStmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
            ' Three key conditions here, against two for level 1; the stored level-3 SID is not
            ' part of this query.
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
            '
            XCmd1 = New SqlClient.SqlCommand(SQLStmt, Sql1)
            '
            Try
                XDr1 = XCmd1.ExecuteReader                                                  ' impartisce il comando sql
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try
            '
            If SwErroreCaricamentoDati_internal = False Then
                '
                With XDr1
                    If .HasRows Then                                                        ' Verifica che la query abbia prodotto un risultato
                        ' As for level 1, only the first matching row is used, and the flag
                        ' decides the Boolean result.
                        .Read()                                                             ' legge il risultato
                        '
                        Ind = 0
                        '
                        DescrizioneTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1
                        NoteTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1                                                           ' descrizione operatore ultima modifica
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(Ind))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try
                        '
                        Ind = Ind + 1                                                           ' data ultima modifica
                        Try
                            DataModifica_internal = .GetDateTime(Ind)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        '
                        ' visualizza i valori letti
                        '
                        Me.TextBoxDescrizioneSoluzione.Text = DescrizioneTipoSoluzione_internal
                        Me.TextBoxNoteSoluzione.Text = NoteTipoSoluzione_internal
                        '
                        Me.LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal
                        If DataModifica_internal <> DATA_DUMMY Then
                            Me.LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            Me.LabelDataUltimaModifica.Text = ""
                        End If
                        '
                    Else
                        SwErroreCaricamentoDati_internal = True
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                        '
                    End If
                    '
                    .Close()                                                                    ' rilascia il data reader
                    '
                End With
            End If
            '
            Sql1.Close()                                                                        ' rilascia la connessione (chiude)
            '
        End If
        '
        Return Not SwErroreCaricamentoDati_internal
        '
    End Function

    ''' <summary>
    ''' Same steps as the other read methods, run against TipiSoluzione3. The row is keyed on the
    ''' organization plus all three level SIDs, so each one must match the record's chain of
    ''' parents.
    ''' </summary>
    Public Function CaricaDatiTipoSoluzione3() As Boolean
        '
        Dim Ind As Integer = 0                                                                  ' indice di lettura
        Dim Sql1 As SqlClient.SqlConnection                                                     ' sqlconnection to database
        Dim XCmd1 As SqlClient.SqlCommand
        Dim XDr1 As SqlClient.SqlDataReader = Nothing
        Dim SQLStmt As String = ""
        '
        Dim SP_ As SP = New SP(ConnectionTimeOut_internal)                                      ' crea una connessione al db server
        Sql1 = New SqlClient.SqlConnection(SP_.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        '
        Try
            Sql1.Open()                                                                         ' prova ad aprire la connessione
        Catch ex As Exception
            SwErroreCaricamentoDati_internal = True
            StringaErroreCaricamentoDati_internal = ex.Message
        End Try
        '
        ' tutto OK apre la connessione
        '
        If SwErroreCaricamentoDati_internal = False Then
            '
            ' effettua la lettura del record
            '
            SQLStmt = "select DescrizioneTipoSoluzione3,"
            SQLStmt = SQLStmt & "   NoteTipoSoluzione3, suser_sname(SIDOperatoreModifica), DataModifica"
            SQLStmt = SQLStmt & " from TipiSoluzione3"
            SQLStmt = SQLStmt & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione1 = '" & SIDTipoSoluzione1_internal.ToString & "'"
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione2 = '" & SIDTipoSoluzione2_internal.ToString & "'"
            ' With four key conditions, a level-3 record is addressed through its full chain of
            ' parent levels.
            SQLStmt = SQLStmt & "   and SIDTipoSoluzione3 = '" & SIDTipoSoluzione3_internal.ToString & "'"
            '
            XCmd1 = New SqlClient.SqlCommand(SQLStmt, Sql1)
            '
            Try
                XDr1 = XCmd1.ExecuteReader                                                          ' impartisce il comando sql
            Catch ex As Exception
                SwErroreCaricamentoDati_internal = True
                StringaErroreCaricamentoDati_internal = ex.Message
            End Try
            '
            If SwErroreCaricamentoDati_internal = False Then
                '
                With XDr1
                    If .HasRows Then                                                                ' Verifica che la query abbia prodotto un risultato
                        .Read()                                                                     ' legge il risultato
                        '
                        Ind = 0
                        '
                        DescrizioneTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1
                        NoteTipoSoluzione_internal = Trim(.GetString(Ind))
                        '
                        Ind = Ind + 1                                                                   ' descrizione operatore ultima modifica
                        Try
                            DescrizioneOperatoreModifica_internal = Trim(.GetString(Ind))
                        Catch ex As Exception
                            DescrizioneOperatoreModifica_internal = ""
                        End Try
                        '
                        Ind = Ind + 1                                                                   ' data ultima modifica
                        Try
                            DataModifica_internal = .GetDateTime(Ind)
                        Catch ex As Exception
                            DataModifica_internal = DATA_DUMMY
                        End Try
                        '
                        ' visualizza i valori letti
                        '
                        Me.TextBoxDescrizioneSoluzione.Text = DescrizioneTipoSoluzione_internal
                        Me.TextBoxNoteSoluzione.Text = NoteTipoSoluzione_internal
                        '
                        Me.LabelOperatoreUltimaModifica.Text = DescrizioneOperatoreModifica_internal
                        If DataModifica_internal <> DATA_DUMMY Then
                            Me.LabelDataUltimaModifica.Text = Format(DataModifica_internal, LongDateTimeFormat_internal)
                        Else
                            Me.LabelDataUltimaModifica.Text = ""
                        End If
                        '
                    Else
                        SwErroreCaricamentoDati_internal = True
                        ' Reported when no row matches all four keys, for example when the level-2
                        ' SID belongs to a different level-1 parent.
                        StringaErroreCaricamentoDati_internal = My.Resources.L_oggetto_non_esiste
                        '
                    End If
                    '
                    .Close()                                                                            ' rilascia il data reader
                    '
                End With
            End If
            '
            Sql1.Close()                                                                                ' rilascia la connessione (chiude)
            '
        End If
        '
        Return Not SwErroreCaricamentoDati_internal
        '
    End Function

    ''' <summary>
    ''' Writes the text box contents through the stored procedure for the current level and returns
    ''' True when SP reports no error. Create and modify actions of the same level make an identical
    ''' call with identical constant arguments. For an action outside the six listed, no procedure
    ''' is called.
    ''' </summary>
    Public Function ScriviDati() As Boolean
        '
        ' scrive il record 
        '
        Dim SP_ As SP = New SP(ConnectionTimeOut_internal)                              ' crea una connessione al db server
        '
        Select Case TipoAzioneControllo_internal
            ' Level 1 passes only the organization and level-1 SIDs; the deeper levels add their
            ' parent SIDs in order, matching the keys used by the read methods.
            Case TipoAzioneControllo.CREA_LIVELLO_1, TipoAzioneControllo.MODIFICA_LIVELLO_1
                Call SP_.SPTipoSoluzione1CreaOModifica(NomeServer_internal, NomeDatabase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoSoluzione1_internal, _
                            Trim(TextBoxDescrizioneSoluzione.Text), _
                            False, _
                            Trim(TextBoxNoteSoluzione.Text))

            Case TipoAzioneControllo.CREA_LIVELLO_2, TipoAzioneControllo.MODIFICA_LIVELLO_2
                Call SP_.SPTipoSoluzione2CreaOModifica(NomeServer_internal, NomeDatabase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoSoluzione1_internal, _
                            SIDTipoSoluzione2_internal, _
                            Trim(TextBoxDescrizioneSoluzione.Text), _
                            False, _
                            Trim(TextBoxNoteSoluzione.Text))

            Case TipoAzioneControllo.CREA_LIVELLO_3, TipoAzioneControllo.MODIFICA_LIVELLO_3

                Call SP_.SPTipoSoluzione3CreaOModifica(NomeServer_internal, NomeDatabase_internal, _
                            False, _
                            SIDOrganizzazione_internal, _
                            SIDTipoSoluzione1_internal, _
                            SIDTipoSoluzione2_internal, _
                            SIDTipoSoluzione3_internal, _
                            Trim(TextBoxDescrizioneSoluzione.Text), _
                            False, _
                            Trim(TextBoxNoteSoluzione.Text))
                '
        End Select
        ' On failure the procedure's error text is shown in a critical message box and the stored
        ' description is left unchanged, so the property keeps returning the previous value.
        If SP_.ErroreProcedura = True Then
            MsgBox(SP_.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        Else
            ' Stored trimmed, like the value sent to the procedure, so the
            ' DescrizioneTipoSoluzione property returns exactly the saved text.
            DescrizioneTipoSoluzione_internal = Trim(TextBoxDescrizioneSoluzione.Text)
            '
            RaiseEvent ValoriSalvati()
            '
        End If
        '
        Return Not SP_.ErroreProcedura
        '
    End Function
    ''' <summary>
    ''' Fires on every change, including the assignments made by the load and reset methods, not
    ''' only on user typing.
    ''' </summary>
    Private Sub TextBoxDescrizioneSoluzione_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneSoluzione.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Attached to the notes text box, so a change to either input raises the same ValoriModificati
    ''' event.
    ''' </summary>
    Private Sub TextBoxNoteProblema_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteSoluzione.TextChanged
        RaiseEvent ValoriModificati()
    End Sub
End Class
