' Shows a modal search dialog that turns the user's criteria for hardware, workstations
' (Postazioni) or tickets into SQL text for the caller to run; it does not run the search itself.
' A caller invokes ShowDialogConDati with a tree node whose Tag carries the server, the database
' and seven scope GUIDs. The connection data is stored once, the scope GUIDs go into fields, and
' the RisolviNome functions query each level to show a readable scope path. ButtonOK_Click writes
' a count query and a result query (plus two alternate ticket pairs) into the ...Ritorno fields
' and closes the form, and ShowDialogConDati copies them to its ByRef arguments after ShowDialog
' returns.
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni

''' <summary>
''' Form per la ricerca di: hardware, postazione, ticket
''' </summary>
''' <remarks></remarks>
Public Class FormRicercaElementi250

    'Attributi privati
    Private SwFinestraInizializzata_internal As Boolean = False
    ''' <summary>
    ''' Result query built by ButtonOK_Click and handed back by ShowDialogConDati. When it is still
    ''' empty after the dialog closes, the search is treated as cancelled.
    ''' </summary>
    Private StringaQuerySQLRitorno As String
    ''' <summary>
    ''' Count query paired with StringaQuerySQLRitorno. It uses the same FROM, JOIN and WHERE text,
    ''' so its count(*) matches the number of rows the result query returns.
    ''' </summary>
    Private StringaCountSQLRitorno As String
    ''' <summary>
    ''' Holds the user's criteria only, without the scope. It is rebuilt on each OK click, and for
    ''' tickets the same text is reused unchanged in the main query and in both alternate view
    ''' queries.
    ''' </summary>
    Private StringaWhereSQL As String
    ''' <summary>
    ''' Scope filter on Postazioni columns, rebuilt from the scope GUIDs at the start of each OK
    ''' click. It is empty when no organization is set, and every query then uses the criteria
    ''' alone.
    ''' </summary>
    Private StringaAmbitoRicercaSQL As String

    ''' <summary>
    ''' Kind of search returned by ShowDialogConDati. It is set by the branch of the selected tab or
    ''' by ButtonAnnulla, and forced to PREMUTO_ANNULLA when no result query was built.
    ''' </summary>
    Private TipoQueryRicerca As TipoRicerca

    'Attributi privati per le stringhe di ricerca
    Private StringaQueryChiamateFallBackApertePiùMieRitorno As String
    ''' <summary>
    ''' Alternate ticket count and query over the view VWStoricoChiamateNonAssegnateEAssegnateAMe.
    ''' Like the pair below, they are assigned only in the ticket branch of ButtonOK_Click. After a
    ''' hardware or workstation search they therefore keep their previous value (Nothing on a fresh
    ''' instance) when ShowDialogConDati copies them out.
    ''' </summary>
    Private StringaCountChiamateFallBackApertePiùMieRitorno As String
    Private StringaWhereChiamateFallBackApertePiùMie As String

    ''' <summary>
    ''' Same role as the pair above, but built over VWStoricoChiamateAssegnateAMe. Both pairs carry
    ''' the same criteria and scope text as the main ticket query.
    ''' </summary>
    Private StringaQueryChiamateFallBackSoloMieRitorno As String
    Private StringaCountChiamateFallBackSoloMieRitorno As String
    Private StringaWhereChiamateFallBackSoloMie As String

    'Attributi privati per la risoluzione dei nomi dei campi "chiave primaria"
    ''' <summary>
    ''' Nome Server
    ''' </summary>
    ''' <remarks></remarks>
    Private NomeServer_internal As String

    ''' <summary>
    ''' Nome del database
    ''' </summary>
    ''' <remarks></remarks>
    Private NomeDataBase_internal As String

    ''' <summary>
    ''' Timeout di connessione
    ''' </summary>
    ''' <remarks></remarks>
    Private ConnectionTimeOut_internal As Short

    'Attributi privati
    Private SwTabPageChiamateEliminato As Boolean = False

    ''' <summary>
    ''' Identificativo dell'organizzazione relativa all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDOrganizzazioneAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo dell'area relativa all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDAreaAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo del sito relativo all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDSitoAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo del building relativo all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDBuildingAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo del piano relativo all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDPianoAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo della room relativo all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDRoomAmbito_internal As Guid

    ''' <summary>
    ''' Identificativo della postazione relativa all'ambito
    ''' </summary>
    ''' <remarks></remarks>
    Private SIDPostazioneAmbito_internal As Guid

    ''' <summary>
    ''' Libreria stored procedure
    ''' </summary>
    ''' <remarks></remarks>
    Private LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' Modulo di inizializzazione
    ''' </summary>
    ''' <remarks></remarks>
    Private ModuliComuni_internal As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' Configurazione di LanleRix
    ''' </summary>
    ''' <remarks></remarks>
    Private ConfigurazioneLanleRix_internal As LanleRix.StoredProcedures.ConfigurazioneLanleRix

    ''' <summary>
    ''' Inizializza la finestra di ricerca di elementi
    ''' </summary>
    ''' <param name="NomeServer"></param>
    ''' <param name="NomeDatabase"></param>
    ''' <param name="ConnectionTimeOut"></param>
    ''' <remarks></remarks>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        'Inizializzazione della finestra
        If Not SwFinestraInizializzata_internal Then

            ' The flag is set first, so the block runs once per instance. A later
            ' ShowDialogConDati call on the same form keeps the first server, database and timeout
            ' even if the new node's Tag names another database.
            SwFinestraInizializzata_internal = True

            'Memorizzazione dei parametri di connessione correnti
            NomeServer_internal = NomeServer
            ' These fields are read by Form Load and by every RisolviNome function to build
            ' connection strings. They must be set before ShowDialog and before
            ' RisolviStringaAmbito, which is the order ShowDialogConDati follows.
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            'Caricamento della libreria di stored procedures in memoria
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The configuration is read once through the Virtuale call and kept in
            ' ConfigurazioneLanleRix_internal. The Load handler makes its own call to the Reale
            ' variant.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, _
                                                                                                                  NomeDataBase_internal)

        End If

    End Sub

    ''' <summary>
    ''' Richiama la finestra di dialogo per la ricerca degli elementi nell'ambito indicato
    ''' </summary>
    ''' <param name="NodoStruttura"></param>
    ''' <param name="ConnTimeOut"></param>
    ''' <param name="StringaCountSQL"></param>
    ''' <param name="StringaQuerySQL"></param>
    ''' <param name="StringaCountChiamateFallBackApertePiùMie"></param>
    ''' <param name="StringaQueryChiamateFallBackApertePiùMie"></param>
    ''' <param name="StringaCountChiamateFallBackSoloMie"></param>
    ''' <param name="StringaQueryChiamateFallBackSoloMie"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Overloads Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, _
                                         ByVal ConnTimeOut As Short, _
                                         ByRef StringaCountSQL As String, _
                                         ByRef StringaQuerySQL As String, _
                                         ByRef StringaCountChiamateFallBackApertePiùMie As String, _
                                         ByRef StringaQueryChiamateFallBackApertePiùMie As String, _
                                         ByRef StringaCountChiamateFallBackSoloMie As String, _
                                         ByRef StringaQueryChiamateFallBackSoloMie As String) As TipoRicerca

        'Inizializzazione della finestra
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnTimeOut)
        ' The Tag object is read late-bound. It must expose NomeServer, NomeDataBase and the seven
        ' SID members, otherwise the member lookup fails at run time. A level equal to
        ' ModuloInizio.GUID_NULLO means the scope stops above that level.
        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        ' ButtonOK_Click builds its scope filter from these seven fields while the dialog is open,
        ' so they are how the node's scope reaches the OK handler.
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione

        'Se siamo in ambito postazione, non viene visualizzata la tab page relativa alla ricerca di
        'postazioni.
        If SIDPostazioneAmbito_internal <> ModuloInizio.GUID_NULLO Then

            ' Disposing the page removes it from TabControlRicerca before Load runs, so the later
            ' pages shift down one index. The ticket page then sits at index 1, which is why
            ' TabControlRicerca_SelectedIndexChanged tests that page by reference rather than by
            ' index.
            TabPagePostazioni.Dispose()

        End If

        'Rendo disponibili in modalità di sola lettura le descrizioni dell'ambito di ricerca
        TextBoxAmbitoRicerca.Text = RisolviStringaAmbito(SIDOrganizzazioneAmbito_internal, _
                                                         SIDAreaAmbito_internal, _
                                                         SIDSitoAmbito_internal, _
                                                         SIDBuildingAmbito_internal, _
                                                         SIDPianoAmbito_internal, _
                                                         SIDRoomAmbito_internal, _
                                                         SIDPostazioneAmbito_internal)

        'Visualizzazione della dialog per la ricerca
        StringaCountSQLRitorno = ""
        ' Both strings are cleared before the dialog is shown, so that text left from an earlier
        ' use of the same instance cannot make a cancelled dialog look like a completed search.
        StringaQuerySQLRitorno = ""
        ' Form Load runs inside this call, after the fields above are set, which is why Load can
        ' build its SP from NomeServer_internal, NomeDataBase_internal and
        ' ConnectionTimeOut_internal.
        Me.ShowDialog()

        ' ShowDialog blocks until the dialog is closed by Me.Close in ButtonOK_Click, by the
        ' cancel button or by the window's close box. Only then are the fields copied into the
        ' ByRef arguments. The close box runs neither click handler, so in that case the main
        ' strings stay empty and PREMUTO_ANNULLA is returned.
        If StringaQuerySQLRitorno = "" Then TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA
        ' Only the main pair takes part in the cancel test above. The four alternate ticket
        ' strings below are copied to the caller whatever the outcome.
        StringaCountSQL = StringaCountSQLRitorno
        StringaQuerySQL = StringaQuerySQLRitorno

        'Compilazione dei parametri out per il fall-back in caso di ricerca delle chiamate
        StringaCountChiamateFallBackApertePiùMie = StringaCountChiamateFallBackApertePiùMieRitorno
        StringaQueryChiamateFallBackApertePiùMie = StringaQueryChiamateFallBackApertePiùMieRitorno
        StringaCountChiamateFallBackSoloMie = StringaCountChiamateFallBackSoloMieRitorno
        StringaQueryChiamateFallBackSoloMie = StringaQueryChiamateFallBackSoloMieRitorno

        'Return
        Return TipoQueryRicerca

    End Function

    ''' <summary>
    ''' Visualizzazione della form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormCercaElementi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Caricamento della libreria di stored procedures in memoria
        Dim SP As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        'Globalizzazione dei controlli
        GlobalizzaControlli()

        'Colori della dialog: background delle labels
        LabelConnessioneCorrente1.BackColor = SystemColors.Control
        ' LabelAmbitoRicerca is the one label given a transparent background; every other label
        ' here takes the system control colour.
        LabelAmbitoRicerca.BackColor = Color.Transparent
        LabelNumeroChiamata.BackColor = SystemColors.Control

        LabelAnnoRiferimento.BackColor = SystemColors.Control
        LabelNoteGuasto.BackColor = SystemColors.Control
        LabelDescrizionePostazione.BackColor = SystemColors.Control
        LabelDescrizioneHardware.BackColor = SystemColors.Control
        LabelSerialNumber.BackColor = SystemColors.Control
        LabelMatricola.BackColor = SystemColors.Control
        LabelCodiceDocumento.BackColor = SystemColors.Control
        LabelDataDocumento.BackColor = SystemColors.Control
        LabelDominioWorkgroup.BackColor = SystemColors.Control
        LabelNomeNetBIOS.BackColor = SystemColors.Control
        LabelIndirizzoMAC.BackColor = SystemColors.Control
        LabelNote.BackColor = SystemColors.Control
        LabelTipoRicerca.BackColor = SystemColors.Control

        'Pulisco i valori inseriti
        TextBoxNumeroChiamata.Text = ""
        ' All criteria fields start empty, so an OK click without typing anything leaves every
        ' branch of ButtonOK_Click with nothing to build.
        TextBoxAnnoRiferimento.Text = ""
        TextBoxNoteGuasto.Text = ""
        TextBoxDescrizionePostazione.Text = ""
        TextBoxDescrizioneHardware.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxCodiceDocumento.Text = ""
        TextBoxDataDocumento.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxNomeNetBIOS.Text = ""
        TextBoxIndirizzoMAC.Text = ""
        TextBoxNote.Text = ""

        'Inserimento dei tipi di ricerca
        ComboTipoRicerca.Items.Add("OR")
        ' Item order matters. ButtonOK_Click maps SelectedIndex 0 to OR and any other index to
        ' AND, so selecting index 0 here makes OR the default joiner between filled fields.
        ComboTipoRicerca.Items.Add("AND")
        ComboTipoRicerca.SelectedIndex = 0

        'Definizione dell'ordine di tabulazione dei controlli della finestra
        Dim N As Integer = 0
        ' N starts at 0 and rises by one per control. That gives TextBoxAmbitoRicerca 0,
        ' ComboTipoRicerca 1, TabControlRicerca 2, the hardware fields 3 to 11, the workstation
        ' field 12, the ticket fields 13 to 15, ButtonOK 16 and ButtonAnnulla 17. TabIndex only
        ' orders controls that share a parent, so one running number still yields the listed order
        ' within each page and on the form.
        TextBoxAmbitoRicerca.TabIndex = N : N += 1
        ComboTipoRicerca.TabIndex = N : N += 1
        TabControlRicerca.TabIndex = N : N += 1

        ' Within the hardware page, tab order starts from the NetBIOS field. It is the same
        ' control that the Shown handler and the index-0 case of the tab handler give focus to.
        TextBoxNomeNetBIOS.TabIndex = N : N += 1 'TabpageHardware
        TextBoxDominioWorkgroup.TabIndex = N : N += 1
        TextBoxSerialNumber.TabIndex = N : N += 1
        TextBoxMatricola.TabIndex = N : N += 1
        TextBoxCodiceDocumento.TabIndex = N : N += 1
        TextBoxDataDocumento.TabIndex = N : N += 1
        TextBoxDescrizioneHardware.TabIndex = N : N += 1
        TextBoxIndirizzoMAC.TabIndex = N : N += 1
        TextBoxNote.TabIndex = N : N += 1

        TextBoxDescrizionePostazione.TabIndex = N : N += 1 'TabPagePostazioni

        TextBoxNumeroChiamata.TabIndex = N : N += 1 'TabPageChiamate
        TextBoxAnnoRiferimento.TabIndex = N : N += 1
        TextBoxNoteGuasto.TabIndex = N : N += 1

        ButtonOK.TabIndex = N : N += 1
        ButtonAnnulla.TabIndex = N

        'Visualizzazione dell'informazione di connessione corrente
        LabelConnessioneCorrente2.Text = NomeServer_internal & "\" & NomeDataBase_internal

        ' This check uses the Reale configuration read, compared against SMALLBUSINESS. In that
        ' case the ticket page is disposed, leaving the hardware page plus the workstation page if
        ' ShowDialogConDati kept it.
        If SP.LX002_DatabaseLeggiConfigurazioneApplicazioneReale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
            SwTabPageChiamateEliminato = True
            ' Once disposed, the ticket page can no longer be the selected tab, so the ticket
            ' branch of ButtonOK_Click cannot be reached in this configuration.
            TabPageChiamate.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Procedura per la globalizzazione dei controlli
    ''' </summary>
    ''' <remarks></remarks>
    Sub GlobalizzaControlli()
        ' The form title, tab titles, labels and button captions all come from My.Resources, so
        ' changing any visible text means changing the resource entries, not this code.
        Text = My.Resources.Ricerca_elementi
        LabelConnessioneCorrente1.Text = My.Resources.Connessione
        LabelAmbitoRicerca.Text = My.Resources.Ambito_ricerca
        TabPageHardware.Text = My.Resources.Trova_oggetti
        TabPagePostazioni.Text = My.Resources.Trova_postazione
        TabPageChiamate.Text = My.Resources.Trova_ticket
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio_Workgroup
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelMatricola.Text = My.Resources.Matricola
        LabelCodiceDocumento.Text = My.Resources.Codice_documento
        LabelDataDocumento.Text = My.Resources.Data_documento
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_hardware
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelNote.Text = My.Resources.Note
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelNumeroChiamata.Text = My.Resources.Numero_ticket
        LabelAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
        LabelNoteGuasto.Text = My.Resources.Note_guasto
        LabelNotaChiamate1.Text = My.Resources.Nota
        ' The note shown with the ticket criteria is a resource string displayed as is. The code
        ' itself never reads it.
        LabelNotaChiamate2.Text = My.Resources.Verrà_utilizzato_il_layout_per_le_chiamate_aperte
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Restituisce il percorso completo dell'oggetto specificato
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <param name="Building"></param>
    ''' <param name="Piano"></param>
    ''' <param name="Room"></param>
    ''' <param name="Postazione"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviStringaAmbito(ByVal Organizzazione As Guid, _
                                         ByVal Area As Guid, _
                                         ByVal Sito As Guid, _
                                         ByVal Building As Guid, _
                                         ByVal Piano As Guid, _
                                         ByVal Room As Guid, _
                                         ByVal Postazione As Guid) As String

        ' Builds a backslash-separated path from the organization downward and stops at the first
        ' level equal to GUID_NULLO; deeper GUIDs are ignored even if set. With organization and
        ' area set but site null, the result is the organization name, a backslash and the area
        ' name, from two lookups. A full workstation scope costs seven separate connections and
        ' queries.
        Dim Stringa As String

        ' An unset organization means no scope at all. The text is then the whole-database
        ' resource and no query runs.
        If Organizzazione = ModuloInizio.GUID_NULLO Then
            Stringa = My.Resources.Tutto_il_database
        Else

            'Prendiamo il valore dell'organizzazione
            Stringa = RisolviNomeOrganizzazione(Organizzazione)

            ' Each child lookup receives all of its ancestors' GUIDs, because the RisolviNome
            ' queries match the full key chain. A child GUID that does not belong to the given
            ' parents yields the NON_TROVATO text for that segment.
            If Area <> ModuloInizio.GUID_NULLO Then
                Stringa = Stringa & "\" & RisolviNomeArea(Organizzazione, Area)

                If Sito <> ModuloInizio.GUID_NULLO Then
                    Stringa = Stringa & "\" & RisolviNomeSito(Organizzazione, Area, Sito)

                    If Building <> ModuloInizio.GUID_NULLO Then
                        Stringa = Stringa & "\" & RisolviNomeBuilding(Organizzazione, Area, Sito, Building)

                        If Piano <> ModuloInizio.GUID_NULLO Then
                            Stringa = Stringa & "\" & RisolviNomePiano(Organizzazione, Area, Sito, Building, Piano)

                            If Room <> ModuloInizio.GUID_NULLO Then
                                ' The room test encloses the workstation test, just as in the
                                ' scope filter of ButtonOK_Click, where the workstation level is
                                ' optional below room.
                                Stringa = Stringa & "\" & RisolviNomeRoom(Organizzazione, Area, Sito, Building, Piano, Room)

                                'Elemento richiesto a livello postazione
                                If Postazione <> ModuloInizio.GUID_NULLO Then
                                    Stringa = Stringa & "\" & RisolviNomePostazione(Organizzazione, Area, Sito, Building, Piano, Room, Postazione)
                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di un'organizzazione
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomeOrganizzazione(ByVal Organizzazione As Guid) As String

        ' Dr is assigned only inside the Try. The With Dr block below is reached only while RetVal
        ' is still False, that is, only after ExecuteReader has returned a reader.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        ' RetVal starts False (the Boolean default) and becomes True at the first failure. It
        ' gates each later step, so a failed open skips the query and a failed query skips the
        ' read.
        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        ' A failed open is reported in a message box, and its message text becomes the return
        ' value. RisolviStringaAmbito then shows that error text as this segment of the path.
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'Prendiamo il valore dell'organizzazione
        If Not RetVal Then
            ' The GUID is written into the SQL as a quoted literal in its standard hyphenated
            ' ToString form, which SQL Server converts in order to compare it with the key column.
            Stringa = "Select DescrizioneOrganizzazione"
            Stringa = Stringa & " from Organizzazioni"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                ' If ExecuteReader throws, RetVal blocks the read, but control still reaches
                ' Conn.Close at the end of the outer block, so the connection is closed on that
                ' path too.
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            ' Only the first row is read. When no row matches the key, the localized NON_TROVATO
            ' resource text is returned instead of a name.
            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        ' Trim removes leading and trailing spaces from the description, such as
                        ' the padding a fixed-width character column returns.
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di un'area
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomeArea(ByVal Organizzazione As Guid, _
                                    ByVal Area As Guid) As String

        ' Same open, query and read sequence as RisolviNomeOrganizzazione, but on Aree, matching
        ' both the organization and the area key. An area GUID that belongs to another
        ' organization returns NON_TROVATO.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizioneArea"
            Stringa = Stringa & " from Aree"
            ' The spaces before each "and" only pad the SQL text. The filter is the conjunction of
            ' both keys.
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di un sito
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomeSito(ByVal Organizzazione As Guid, _
                                    ByVal Area As Guid, _
                                    ByVal Sito As Guid) As String

        ' Looks up Siti with a three-key filter: organization, area and site. On a match it
        ' returns the trimmed first-row description; with no match it returns NON_TROVATO; on a
        ' failed open or query it returns the error message, after showing it in a message box.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizioneSito"
            Stringa = Stringa & " from Siti"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Stringa = Stringa & "   and SIDSito = '" & Sito.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di un building
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <param name="Building"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomeBuilding(ByVal Organizzazione As Guid, _
                                        ByVal Area As Guid, _
                                        ByVal Sito As Guid, _
                                        ByVal Building As Guid) As String

        ' Buildings lookup keyed by four GUIDs. The connection is opened and closed within this
        ' call, so each level in RisolviStringaAmbito pays for its own connection.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizioneBuilding"
            Stringa = Stringa & " from Buildings"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Stringa = Stringa & "   and SIDSito = '" & Sito.ToString & "'"
            Stringa = Stringa & "   and SIDBuilding = '" & Building.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di un piano
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <param name="Building"></param>
    ''' <param name="Piano"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomePiano(ByVal Organizzazione As Guid, _
                                     ByVal Area As Guid, _
                                     ByVal Sito As Guid, _
                                     ByVal Building As Guid, _
                                     ByVal Piano As Guid) As String

        ' Piani lookup keyed by five GUIDs, from organization down to floor. It returns the same
        ' three kinds of result as the other RisolviNome functions.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizionePiano"
            Stringa = Stringa & " from Piani"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Stringa = Stringa & "   and SIDSito = '" & Sito.ToString & "'"
            Stringa = Stringa & "   and SIDBuilding = '" & Building.ToString & "'"
            Stringa = Stringa & "   and SIDPiano = '" & Piano.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di una room
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <param name="Building"></param>
    ''' <param name="Piano"></param>
    ''' <param name="Room"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomeRoom(ByVal Organizzazione As Guid, _
                                    ByVal Area As Guid, _
                                    ByVal Sito As Guid, _
                                    ByVal Building As Guid, _
                                    ByVal Piano As Guid, _
                                    ByVal Room As Guid) As String

        ' Rooms lookup keyed by six GUIDs. Any mismatch in the ancestor chain gives NON_TROVATO
        ' rather than another room's name.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizioneRoom"
            Stringa = Stringa & " from Rooms"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Stringa = Stringa & "   and SIDSito = '" & Sito.ToString & "'"
            Stringa = Stringa & "   and SIDBuilding = '" & Building.ToString & "'"
            Stringa = Stringa & "   and SIDPiano = '" & Piano.ToString & "'"
            Stringa = Stringa & "   and SIDRoom = '" & Room.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Restituisce il nome di una postazione
    ''' </summary>
    ''' <param name="Organizzazione"></param>
    ''' <param name="Area"></param>
    ''' <param name="Sito"></param>
    ''' <param name="Building"></param>
    ''' <param name="Piano"></param>
    ''' <param name="Room"></param>
    ''' <param name="Postazione"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RisolviNomePostazione(ByVal Organizzazione As Guid, _
                                          ByVal Area As Guid, _
                                          ByVal Sito As Guid, _
                                          ByVal Building As Guid, _
                                          ByVal Piano As Guid, _
                                          ByVal Room As Guid, _
                                          ByVal Postazione As Guid) As String

        ' Postazioni lookup keyed by all seven GUIDs. It supplies the deepest segment that
        ' RisolviStringaAmbito can add.
        Dim Dr As SqlClient.SqlDataReader
        Dim Stringa As String = ""

        Dim RetVal As Boolean
        Dim Errore As Exception

        'Variabili locali
        Dim MySP As New SP(ConnectionTimeOut_internal)

        'Apertura della connessione al db (che al momento è stato selezionato dall'utente)
        Dim Conn As New SqlClient.SqlConnection(MySP.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Try
            Conn.Open()
        Catch Errore
            RetVal = True
            Stringa = Errore.Message
            MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not RetVal Then
            Stringa = "Select DescrizionePostazione"
            Stringa = Stringa & " from Postazioni"
            Stringa = Stringa & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
            Stringa = Stringa & "   and SIDArea = '" & Area.ToString & "'"
            Stringa = Stringa & "   and SIDSito = '" & Sito.ToString & "'"
            Stringa = Stringa & "   and SIDBuilding = '" & Building.ToString & "'"
            Stringa = Stringa & "   and SIDPiano = '" & Piano.ToString & "'"
            Stringa = Stringa & "   and SIDRoom = '" & Room.ToString & "'"
            Stringa = Stringa & "   and SIDPostazione = '" & Postazione.ToString & "'"
            Dim Comm As New SqlClient.SqlCommand(Stringa, Conn)
            Try
                Dr = Comm.ExecuteReader()
            Catch Errore
                RetVal = True
                Stringa = Errore.Message
                MsgBox(Stringa, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not RetVal Then
                With Dr

                    If .HasRows Then
                        .Read()
                        Stringa = Trim(.GetString(0))
                    Else
                        Stringa = My.Resources.NON_TROVATO
                    End If

                    'Pulizia
                    .Close()

                End With

            End If

            'Chiusura della connessione
            Conn.Close()

        End If

        'Return
        Return Stringa

    End Function

    ''' <summary>
    ''' Setta il focus in modo che sia visibile il messaggio di warning
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormRicercaElementi_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' Runs once the form first becomes visible. Focus goes to the NetBIOS field, tab index 3
        ' and the first hardware criterion in tab order.
        TextBoxNomeNetBIOS.Focus()

    End Sub

    ''' <summary>
    ''' Se possibile, lancia la ricerca nel database o nella struttura
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' OP holds the joiner placed between filled criteria. It carries its own surrounding
        ' spaces so it can be concatenated directly.
        Dim OP As String

        'Variabili per la composizione della data
        Dim Data As Date = Nothing
        ' The date parts are kept as zero-padded strings so that DataBolla can be compared against
        ' an ODBC date literal.
        Dim Anno As String = ""
        Dim Mese As String = ""
        Dim Giorno As String = ""

        'Variabli locali
        Dim LogiXSP As New SP(ConnectionTimeOut_internal)

        'Impostazione dell'ambito di ricerca
        StringaAmbitoRicercaSQL = ""

        ' The scope filter mirrors RisolviStringaAmbito: a level is appended only when every level
        ' above it is set, so a site set under a null area is ignored. For example, organization O
        ' and area A with a null site give " Postazioni.SIDOrganizzazione = 'O' and
        ' Postazioni.SIDArea = 'A'". Every query below reads or joins Postazioni, which is why
        ' each column is qualified with that table.
        If SIDOrganizzazioneAmbito_internal <> ModuloInizio.GUID_NULLO Then

            'Almeno l'organizzazione è definita: per costruzione la stringa di ricerca contiene già
            'la particella di query alla tabella base della ricerca: la concatenazione va fatta con
            'una congiunzione AND.
            StringaAmbitoRicercaSQL &= " Postazioni.SIDOrganizzazione = '" & SIDOrganizzazioneAmbito_internal.ToString & "'"

            If SIDAreaAmbito_internal <> ModuloInizio.GUID_NULLO Then
                StringaAmbitoRicercaSQL &= " and Postazioni.SIDArea = '" & SIDAreaAmbito_internal.ToString & "'"

                If SIDSitoAmbito_internal <> ModuloInizio.GUID_NULLO Then
                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDSito = '" & SIDSitoAmbito_internal.ToString & "'"

                    If SIDBuildingAmbito_internal <> ModuloInizio.GUID_NULLO Then
                        StringaAmbitoRicercaSQL &= " and Postazioni.SIDBuilding = '" & SIDBuildingAmbito_internal.ToString & "'"

                        If SIDPianoAmbito_internal <> ModuloInizio.GUID_NULLO Then
                            StringaAmbitoRicercaSQL &= " and Postazioni.SIDPiano = '" & SIDPianoAmbito_internal.ToString & "'"

                            If SIDRoomAmbito_internal <> ModuloInizio.GUID_NULLO Then
                                StringaAmbitoRicercaSQL &= " and Postazioni.SIDRoom = '" & SIDRoomAmbito_internal.ToString & "'"

                                'Attenzione: al di sotto del livello room, il livello postazione è facoltativo
                                If SIDPostazioneAmbito_internal <> ModuloInizio.GUID_NULLO Then
                                    StringaAmbitoRicercaSQL &= " and Postazioni.SIDPostazione = '" & SIDPostazioneAmbito_internal.ToString & "'"
                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        'Scelta del tipo di congiunzione
        If ComboTipoRicerca.SelectedIndex = 0 Then
            ' Index 0 is the first item added in Load, OR. Any other index, including -1 when
            ' nothing is selected, gives AND.
            OP = " OR "
        Else
            OP = " AND "
        End If

        'Selezione della tabella da utilizzare per la formattazione della query SQL
        Select Case TabControlRicerca.SelectedTab.Name

            ' The branch follows the page the user is on when OK is pressed. Criteria typed on the
            ' other pages are ignored.
            Case TabPageHardware.Name

                ' The kind is set before the fields are validated. If no criterion turns out to be
                ' usable, the Sub exits with the form still open, and this value is only returned
                ' after a later successful click or is replaced on cancel.
                TipoQueryRicerca = TipoRicerca.RICERCA_HARDWARE

                ' When every hardware field is blank, nothing is built and the click does nothing:
                ' the dialog stays open and no message is shown.
                If Trim(TextBoxDescrizioneHardware.Text) <> "" Or _
                   Trim(TextBoxSerialNumber.Text) <> "" Or _
                   Trim(TextBoxMatricola.Text) <> "" Or _
                   Trim(TextBoxDominioWorkgroup.Text) <> "" Or _
                   Trim(TextBoxCodiceDocumento.Text) <> "" Or _
                   Trim(TextBoxDataDocumento.Text) <> "" Or _
                   Trim(TextBoxNomeNetBIOS.Text) <> "" Or _
                   Trim(TextBoxIndirizzoMAC.Text) <> "" Or _
                   Trim(TextBoxNote.Text) <> "" Then

                    ' Criteria are appended in a fixed order, and only the first one written omits
                    ' OP. With OR, and formatted texts fx for description and fy for serial
                    ' number, the clause becomes " DescrizioneHardware like '%fx%' OR
                    ' SerialNumber like '%fy%'": a substring match on each column.
                    StringaWhereSQL = ""

                    If Trim(TextBoxDescrizioneHardware.Text) <> "" Then
                        ' Each text is trimmed both for the emptiness test and before formatting,
                        ' so leading or trailing spaces never reach the LIKE pattern.
                        StringaWhereSQL &= " DescrizioneHardware like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizioneHardware.Text)) & "%'"
                    End If

                    If Trim(TextBoxSerialNumber.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " SerialNumber like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " SerialNumber like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxSerialNumber.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxMatricola.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " Matricola like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " Matricola like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxMatricola.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxCodiceDocumento.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            ' The document code field is matched against the NumeroBolla column,
                            ' and the document date field below against DataBolla.
                            StringaWhereSQL &= OP & " NumeroBolla like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " NumeroBolla like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxCodiceDocumento.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxDataDocumento.Text) <> "" Then
                        ' IsDate and CDate follow the current culture's date format. Each part is
                        ' padded by prefixing zeros and keeping the rightmost digits: month 3
                        ' gives Right("003", 2) = "03", day 7 gives "07", and year 987 gives
                        ' "0987". The result is an ODBC escape { d 'yyyy-mm-dd' } that compares
                        ' DataBolla with that day.
                        If IsDate(TextBoxDataDocumento.Text) Then
                            Data = CDate(TextBoxDataDocumento.Text)
                            Anno = Strings.Right("0000" & Data.Year, 4)
                            Mese = Strings.Right("00" & Data.Month, 2)
                            Giorno = Strings.Right("00" & Data.Day, 2)
                            If StringaWhereSQL <> "" Then
                                StringaWhereSQL &= OP & " DataBolla = { d '" & Anno & "-" & Mese & "-" & Giorno & "' }"
                            Else
                                StringaWhereSQL &= " DataBolla = { d '" & Anno & "-" & Mese & "-" & Giorno & "' }"
                            End If
                        Else
                            ' An unparsable date only triggers a warning and is left out. If it
                            ' was the only filled field, StringaWhereSQL stays empty and the Exit
                            ' Sub below keeps the dialog open after the message.
                            MsgBox(My.Resources.Il_campo_Data_documento_non_contiene_una_data_valida_La_ricerca_sarà_effettuata_non_tenendo_conto_del_valore_inserito, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                        End If
                    End If

                    If Trim(TextBoxDominioWorkgroup.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " DominioWorkGroup like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " DominioWorkGroup like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxDominioWorkgroup.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxNomeNetBIOS.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " NomeNetBIOS like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNomeNetBIOS.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " NomeNetBIOS like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNomeNetBIOS.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxIndirizzoMAC.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " IndirizzoMAC like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " IndirizzoMAC like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxIndirizzoMAC.Text)) & "%'"
                        End If
                    End If

                    If Trim(TextBoxNote.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " Note like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " Note like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNote.Text)) & "%'"
                        End If
                    End If

                    ' Reached when every non-blank field was an invalid date. Exiting leaves the
                    ' return strings untouched, so the dialog stays open for correction.
                    If StringaWhereSQL = "" Then Exit Sub

                    'Query SQL per il conteggio dei record della ricerca
                    StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                    ' The count query uses the same joins as the result query. The Postazioni
                    ' join, on organization and workstation, is what lets the scope filter on
                    ' Postazioni columns restrict the hardware rows.
                    StringaCountSQLRitorno &= " from Hardware"
                    StringaCountSQLRitorno &= " inner join Organizzazioni"
                    StringaCountSQLRitorno &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaCountSQLRitorno &= " inner join Postazioni"
                    StringaCountSQLRitorno &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaCountSQLRitorno &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        ' Criteria and scope are each wrapped in parentheses because AND binds
                        ' tighter than OR in SQL. Without them, "A OR B and scope" would read as
                        ' "A OR (B and scope)", and hardware matching A outside the scope would be
                        ' counted.
                        StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaCountSQLRitorno &= " where " & StringaWhereSQL
                    End If

                    'Query SQL per l'impaginazione della ricerca
                    StringaQuerySQLRitorno = "Select Hardware.SIDOrganizzazione, Organizzazioni.DescrizioneOrganizzazione, "
                    ' The area through room columns are taken from Postazioni, so they describe
                    ' the location of the joined workstation, while the organization and
                    ' workstation keys come from Hardware.
                    StringaQuerySQLRitorno &= " Postazioni.SIDArea, Postazioni.SIDSito,"
                    StringaQuerySQLRitorno &= " Postazioni.SIDBuilding, Postazioni.SIDPiano, Postazioni.SIDRoom,"
                    StringaQuerySQLRitorno &= " Hardware.SIDPostazione, Hardware.SIDHardware,"
                    StringaQuerySQLRitorno &= " Hardware.SIDTipoHardware, Hardware.SIDProduttoreHardware, Hardware.SIDModelloHardware,"
                    StringaQuerySQLRitorno &= " Hardware.SIDCentroCosto, Hardware.SIDCentroSubCosto, Hardware.SIDCentroSubSubCosto,"
                    StringaQuerySQLRitorno &= " Hardware.SIDContratto, Hardware.SIDPriorità, Hardware.SIDCopertura,"
                    StringaQuerySQLRitorno &= " Hardware.SIDFornitore, Hardware.SIDGruppoSupporto,"
                    StringaQuerySQLRitorno &= " Hardware.NumeroBolla, Hardware.DataBolla, Hardware.DataDecorrenzaGaranzia,"
                    StringaQuerySQLRitorno &= " Hardware.DurataGaranziaMesi, Hardware.DescrizioneHardware, "
                    StringaQuerySQLRitorno &= " Hardware.DataUltimoAggiornamentoAutomatico, "
                    StringaQuerySQLRitorno &= " Hardware.AttivaAggiornamentoAutomatico, Hardware.AttivaAssistenzaHardware,"
                    StringaQuerySQLRitorno &= " Hardware.NomeNetBIOS, Hardware.DataUltimaLogin, Hardware.LoginUtente,"
                    StringaQuerySQLRitorno &= " Hardware.NomeUtente, Hardware.DominioWorkgroup, Hardware.NomeSistemaOperativo,"
                    StringaQuerySQLRitorno &= " Hardware.VersioneSistemaOperativo, Hardware.ServicePackSistemaOperativo,"
                    StringaQuerySQLRitorno &= " Hardware.LinguaSistemaOperativo, Hardware.RAM, Hardware.TipoCPU,"
                    StringaQuerySQLRitorno &= " Hardware.NumeroCPU, Hardware.VelocitàCPU, Hardware.IndirizzoMAC, Hardware.IndirizzoIP,"
                    StringaQuerySQLRitorno &= " Hardware.Matricola, Hardware.SerialNumber, Hardware.VersioneBIOS,"
                    StringaQuerySQLRitorno &= " Hardware.DataBIOS, Hardware.PasswordBIOS, Hardware.Note,"
                    ' suser_sname turns the stored operator SID into a login name.
                    ' dbo.FNWarrantyExpiration is a database function evaluated per row and
                    ' returned as DataScadenzaGaranzia.
                    StringaQuerySQLRitorno &= " suser_sname(Hardware.SIDOperatoreModifica) as LoginOperatoreModifica, "
                    StringaQuerySQLRitorno &= " Hardware.DataModifica, dbo.FNWarrantyExpiration(Hardware.SIDOrganizzazione, Hardware.SIDHardware) as DataScadenzaGaranzia"
                    StringaQuerySQLRitorno &= " from Hardware"
                    StringaQuerySQLRitorno &= " inner join Organizzazioni"
                    StringaQuerySQLRitorno &= "   on Hardware.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaQuerySQLRitorno &= " inner join Postazioni"
                    StringaQuerySQLRitorno &= "   on (Hardware.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaQuerySQLRitorno &= "  and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                    End If

                    ' Only the result query is ordered, by organization description; the count
                    ' query has no ORDER BY.
                    StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione"

                    'Chiusura della form e ritorno dei valori
                    Me.Close()

                End If

            ' The workstation branch has a single criterion, so OP plays no part here. An empty
            ' description makes the click do nothing.
            Case TabPagePostazioni.Name

                If Trim(TextBoxDescrizionePostazione.Text) <> "" Then

                    'Tipo di ricerca
                    TipoQueryRicerca = TipoRicerca.RICERCA_POSTAZIONE

                    'Stringa della clausola Where
                    StringaWhereSQL = " DescrizionePostazione like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxDescrizionePostazione.Text)) & "%'"
                    ' Rows whose SIDArea equals ModuloInizio.GUID_SISTEMA are excluded whatever
                    ' the scope. This condition is ANDed inside the parenthesized criteria group.
                    StringaWhereSQL &= "   and SIDArea <> '" & ModuloInizio.GUID_SISTEMA.ToString & "'"

                    'Query SQL per il conteggio dei record della ricerca
                    StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                    ' Workstations are read from their own table, so the unqualified criteria
                    ' columns and the Postazioni-qualified scope both resolve against it without
                    ' any join.
                    StringaCountSQLRitorno &= " from Postazioni"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaCountSQLRitorno &= " where " & StringaWhereSQL
                    End If

                    'Query SQL per l'impaginazione della ricerca
                    StringaQuerySQLRitorno = "Select SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding,"
                    StringaQuerySQLRitorno &= " SIDPiano, SIDRoom, SIDPostazione, DescrizionePostazione,"
                    StringaQuerySQLRitorno &= " suser_sname(SIDOperatoreModifica) as LoginOperatoreModifica,"
                    StringaQuerySQLRitorno &= " DataModifica, EMail, Telefono"
                    StringaQuerySQLRitorno &= " from Postazioni"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                    End If

                    StringaQuerySQLRitorno &= " order by DescrizionePostazione"

                    'Chiusura della form e ritorno dei valori
                    Me.Close()

                End If

            ' Reachable only while the ticket page exists, since Load disposes it for the
            ' SMALLBUSINESS configuration.
            Case TabPageChiamate.Name

                TipoQueryRicerca = TipoRicerca.RICERCA_TICKET

                If Trim(TextBoxNumeroChiamata.Text) <> "" Or _
                   Trim(TextBoxAnnoRiferimento.Text) <> "" Or _
                   Trim(TextBoxNoteGuasto.Text) <> "" Then

                    StringaWhereSQL = ""

                    ' The numeric fields go through Val, which reads the leading number and
                    ' ignores the rest: "12abc" gives 12, while "abc" or "0" give 0 and the field
                    ' is skipped. Str then renders the number with a leading space for the sign,
                    ' so 12 becomes " 12" and the clause reads " NumeroChiamata =  12".
                    If Val(TextBoxNumeroChiamata.Text) <> 0 Then
                        StringaWhereSQL &= " NumeroChiamata = " & Str(Val(TextBoxNumeroChiamata.Text))
                    End If

                    ' With AND, number 12 and year y, the clause becomes " NumeroChiamata =  12
                    ' AND  AnnoRiferimento =  y". With OR, either match is enough.
                    If Val(TextBoxAnnoRiferimento.Text) <> 0 Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
                        Else
                            StringaWhereSQL &= " AnnoRiferimento = " & Str(Val(TextBoxAnnoRiferimento.Text))
                        End If
                    End If

                    If Trim(TextBoxNoteGuasto.Text) <> "" Then
                        If StringaWhereSQL <> "" Then
                            StringaWhereSQL &= OP & " NoteGuasto like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
                        Else
                            StringaWhereSQL &= " NoteGuasto like '%" & LogiXSP.FormattaStringaPerQuerySQL(Trim(TextBoxNoteGuasto.Text)) & "%'"
                        End If
                    End If

                    ' Reached when the numeric fields held only zero or non-numeric text and the
                    ' note was blank. The dialog then stays open without a message.
                    If StringaWhereSQL = "" Then Exit Sub

                    'Query SQL per il conteggio dei record della ricerca
                    StringaCountSQLRitorno = "Select count(*) as NumeroRecord"
                    StringaCountSQLRitorno &= " from StoricoChiamate"
                    StringaCountSQLRitorno &= " inner join Organizzazioni"
                    StringaCountSQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    ' Tickets reach the scope through their hardware: StoricoChiamate joins
                    ' Hardware on organization and hardware, and Hardware joins Postazioni, so the
                    ' scope filters tickets by the location of their hardware. A ticket with no
                    ' matching hardware row is dropped by the inner joins.
                    StringaCountSQLRitorno &= " inner join Hardware"
                    StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaCountSQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                    StringaCountSQLRitorno &= " inner join Postazioni"
                    StringaCountSQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaCountSQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaCountSQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaCountSQLRitorno &= " where " & StringaWhereSQL
                    End If

                    'Query SQL per l'impaginazione della ricerca
                    StringaQuerySQLRitorno = "Select StoricoChiamate.SIDOrganizzazione, StoricoChiamate.AnnoRiferimento,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.NumeroChiamata, StoricoChiamate.SIDHardware,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.NomeContatto, StoricoChiamate.TelefonoContatto,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.EmailContatto,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDContratto, StoricoChiamate.SIDPriorità, StoricoChiamate.SIDCopertura,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.DataApertura,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDGuasto, StoricoChiamate.NoteGuasto,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDGruppoSupporto, StoricoChiamate.DataAssegnazione,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.DataSospensione,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDSospensione, StoricoChiamate.NoteSospensione, StoricoChiamate.DataChiusura,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDRiparazione,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.NoteRiparazione, StoricoChiamate.SIDFlag1, StoricoChiamate.NoteFlag1,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDFlag2, StoricoChiamate.NoteFlag2,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.SIDFlag3, StoricoChiamate.NoteFlag3,"
                    StringaQuerySQLRitorno &= " suser_sname(StoricoChiamate.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    StringaQuerySQLRitorno &= " StoricoChiamate.DataModifica,"
                    ' dbo.FNDateResponseLimit and dbo.FNDateFixLimit are computed per row from the
                    ' same six ticket columns and returned as DataResponseLimite and
                    ' DataFixLimite.
                    StringaQuerySQLRitorno &= " dbo.FNDateResponseLimit(StoricoChiamate.SIDOrganizzazione,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDContratto,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDCopertura,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDPriorità,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDHardware,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.DataApertura) as DataResponseLimite,"
                    StringaQuerySQLRitorno &= " dbo.FNDateFixLimit(StoricoChiamate.SIDOrganizzazione,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDContratto,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDCopertura,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDPriorità,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.SIDHardware,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.DataApertura) as DataFixLimite"
                    StringaQuerySQLRitorno &= " from StoricoChiamate"
                    StringaQuerySQLRitorno &= " inner join Organizzazioni"
                    StringaQuerySQLRitorno &= "   on StoricoChiamate.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaQuerySQLRitorno &= " inner join Hardware"
                    StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaQuerySQLRitorno &= " and StoricoChiamate.SIDHardware = Hardware.SIDHardware)"
                    StringaQuerySQLRitorno &= " inner join Postazioni"
                    StringaQuerySQLRitorno &= " on (StoricoChiamate.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaQuerySQLRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaQuerySQLRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaQuerySQLRitorno &= " where " & StringaWhereSQL
                    End If

                    ' Tickets are ordered by organization description, then year, then ticket
                    ' number.
                    StringaQuerySQLRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.AnnoRiferimento,"
                    StringaQuerySQLRitorno &= "   StoricoChiamate.NumeroChiamata"

                    'Query SQL di fall-back della ricerca chiamate sui database con configurazione predefinita
                    StringaCountChiamateFallBackApertePiùMieRitorno = "Select count(*) as NumeroRecord"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaCountChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaCountChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                    End If

                    StringaQueryChiamateFallBackApertePiùMieRitorno = "Select VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NomeContatto, VWStoricoChiamateNonAssegnateEAssegnateAMe.TelefonoContatto,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.EmailContatto,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGuasto, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteGuasto,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataAssegnazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataSospensione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteSospensione, VWStoricoChiamateNonAssegnateEAssegnateAMe.DataChiusura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDRiparazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteRiparazione, VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag1, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag1,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag2, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag2,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDFlag3, VWStoricoChiamateNonAssegnateEAssegnateAMe.NoteFlag3,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " suser_sname(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " VWStoricoChiamateNonAssegnateEAssegnateAMe.DataModifica,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " dbo.FNDateResponseLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataResponseLimite,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " dbo.FNDateFixLimit(VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDContratto,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDPriorità,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.DataApertura) as DataFixLimite"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " from VWStoricoChiamateNonAssegnateEAssegnateAMe"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Organizzazioni"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   on VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Hardware"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " and VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " inner join Postazioni"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " on (VWStoricoChiamateNonAssegnateEAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaQueryChiamateFallBackApertePiùMieRitorno &= " where " & StringaWhereSQL
                    End If

                    StringaQueryChiamateFallBackApertePiùMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.AnnoRiferimento,"
                    StringaQueryChiamateFallBackApertePiùMieRitorno &= "   VWStoricoChiamateNonAssegnateEAssegnateAMe.NumeroChiamata"

                    'Query SQL di fall-back della ricerca chiamate sui database con configurazione predefinita (solo chiamate assegnate all'utente corrente)
                    StringaCountChiamateFallBackSoloMieRitorno = "Select count(*) as NumeroRecord"
                    StringaCountChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                    StringaCountChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                    StringaCountChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaCountChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                    StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaCountChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                    StringaCountChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                    StringaCountChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaCountChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaCountChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaCountChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                    End If

                    StringaQueryChiamateFallBackSoloMieRitorno = "Select VWStoricoChiamateAssegnateAMe.SIDOrganizzazione, VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NumeroChiamata, VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NomeContatto, VWStoricoChiamateAssegnateAMe.TelefonoContatto,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.EmailContatto,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDContratto, VWStoricoChiamateAssegnateAMe.SIDPriorità, VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataApertura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreApertura) as LoginOperatoreApertura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDGuasto, VWStoricoChiamateAssegnateAMe.NoteGuasto,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDGruppoSupporto, VWStoricoChiamateAssegnateAMe.DataAssegnazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnazione) as LoginOperatoreAssegnazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreAssegnato) as LoginOperatoreAssegnato,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataSospensione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreSospensione) as LoginOperatoreSospensione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDSospensione, VWStoricoChiamateAssegnateAMe.NoteSospensione, VWStoricoChiamateAssegnateAMe.DataChiusura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreChiusura) as LoginOperatoreChiusura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDRiparazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.NoteRiparazione, VWStoricoChiamateAssegnateAMe.SIDFlag1, VWStoricoChiamateAssegnateAMe.NoteFlag1,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDFlag2, VWStoricoChiamateAssegnateAMe.NoteFlag2,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.SIDFlag3, VWStoricoChiamateAssegnateAMe.NoteFlag3,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " suser_sname(VWStoricoChiamateAssegnateAMe.SIDOperatoreModifica) as LoginOperatoreModifica,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " VWStoricoChiamateAssegnateAMe.DataModifica,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " dbo.FNDateResponseLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataResponseLimite,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " dbo.FNDateFixLimit(VWStoricoChiamateAssegnateAMe.SIDOrganizzazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDContratto,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDCopertura,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDPriorità,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.SIDHardware,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.DataApertura) as DataFixLimite"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " from VWStoricoChiamateAssegnateAMe"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Organizzazioni"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   on VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Hardware"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " and VWStoricoChiamateAssegnateAMe.SIDHardware = Hardware.SIDHardware)"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " inner join Postazioni"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " on (VWStoricoChiamateAssegnateAMe.SIDOrganizzazione = Postazioni.SIDOrganizzazione"
                    StringaQueryChiamateFallBackSoloMieRitorno &= " and Hardware.SIDPostazione = Postazioni.SIDPostazione)"

                    If Trim(StringaAmbitoRicercaSQL) <> "" Then
                        StringaQueryChiamateFallBackSoloMieRitorno &= " where (" & StringaWhereSQL & ") and (" & StringaAmbitoRicercaSQL & ")"
                    Else
                        StringaQueryChiamateFallBackSoloMieRitorno &= " where " & StringaWhereSQL
                    End If

                    StringaQueryChiamateFallBackSoloMieRitorno &= " order by Organizzazioni.DescrizioneOrganizzazione,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.AnnoRiferimento,"
                    StringaQueryChiamateFallBackSoloMieRitorno &= "   VWStoricoChiamateAssegnateAMe.NumeroChiamata"

                    'Chiusura della form e ritorno dei valori
                    Me.Close()

                End If

        End Select

        'Per evitare problemi di refresh della form successivamente alla visualizzazione dei 
        'messaggi di tipo Magic Box
        System.Windows.Forms.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Impedisce lo svolgimento della ricerca
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' ShowDialogConDati tests this cleared result query to return PREMUTO_ANNULLA. The four
        ' alternate ticket strings are not cleared here and are still copied to the caller.
        StringaCountSQLRitorno = ""
        StringaQuerySQLRitorno = ""

        TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA

    End Sub

    ''' <summary>
    ''' Visualizza il messaggio di HELP in linea
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        ' Help35 supplies the help file path and the TPConsoleRicerca topic. ShowHelp receives
        ' them together with this form as owner and HelpNavigator.TableOfContents.
        Dim Help As New Help35
        ' This ModuliComuni instance is separate from ModuliComuni_internal, and it receives 30 in
        ' the constructor slot where the other constructions pass the connection timeout.
        Dim MyModuloComuni As New LanleRix.ModuliComuni.ModuliComuni(30)

        'Visualizzazione del file di Help
        MyModuloComuni.ShowHelp(Me, Help.HelpFile, HelpNavigator.TableOfContents, Help.TPConsoleRicerca)

    End Sub

    ''' <summary>
    ''' Setta il focus sul controllo più opportuno in base alla pagina attiva
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TabControlRicerca_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControlRicerca.SelectedIndexChanged

        ' Indices shift when pages are disposed. With all three pages, 0 is hardware, 1
        ' workstations and 2 tickets; without the workstation page, 1 is tickets; without the
        ' ticket page, 1 is workstations. Case 2 is reachable only when all three remain. Neither
        ' Dispose call targets the hardware page, so index 0 is always hardware.
        Select Case TabControlRicerca.SelectedIndex

            Case 0

                TextBoxNomeNetBIOS.Focus()

            Case 1

                ' Tested by reference because index 1 holds the ticket page whenever
                ' ShowDialogConDati has disposed the workstation page.
                If TabControlRicerca.SelectedTab Is TabPageChiamate Then
                    TextBoxNumeroChiamata.Focus()
                Else
                    TextBoxDescrizionePostazione.Focus()
                End If

            Case 2

                TextBoxNumeroChiamata.Focus()

        End Select

    End Sub

End Class
