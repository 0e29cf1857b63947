' Sets up a search form for inventory items, workstations and tickets, and turns a chain of
' location GUIDs into a readable search-scope path. On load, the form fills its labels from
' localized resources, clears every search field, sets a fixed keyboard tab order and sets every
' match-type combo box to its first entry. It then reads the application configuration and removes
' the tickets tab for one configuration. RisolviStringaAmbito builds the scope path by calling one
' name resolver per level, from organization down to workstation. Each resolver opens its own
' connection, runs one parameterized query filtered by the full chain of ancestor keys, and
' returns the trimmed name, a "not found" text, or the exception message.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures

Partial Public Class FormRicercaElementi302
    Inherits System.Windows.Forms.Form

#Region "Load"

    ''' <summary>
    ''' Runs once when the form loads. Texts are localized first, then labels, fields, tab order and
    ''' combo boxes are set up, and the configuration check comes last. Because of that order, the
    ''' tickets tab has already been fully set up before it may be disposed.
    ''' </summary>
    Private Sub FormCercaElementi_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This SP instance is built with server, database and timeout, and is used only for the
        ' configuration read at the end of this handler.
        Dim SP1 As New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
        Dim ConfigurazioneAttualeLanleRix As ConfigurazioneLanleRix

        ' Label and button texts come from resources, so a later language change only needs this
        ' call to run again.
        GlobalizzaControlli()

#Region "Nomi della connessione e dell'ambito"

        ' A transparent back colour lets these labels show the colour or image of the control
        ' behind them.
        LabelConnessioneCorrente1.BackColor = Color.Transparent
        LabelAmbitoRicerca.BackColor = Color.Transparent

#End Region

#Region "TabPage Hardware"

        LabelDescrizioneHardware.BackColor = Color.Transparent
        LabelSerialNumber.BackColor = Color.Transparent
        LabelMatricola.BackColor = Color.Transparent
        LabelCodiceDocumento.BackColor = Color.Transparent
        LabelDataDocumento.BackColor = Color.Transparent
        LabelDominioWorkgroup.BackColor = Color.Transparent
        LabelNomeNetBIOS.BackColor = Color.Transparent
        LabelIndirizzoMAC.BackColor = Color.Transparent
        LabelIndirizzoIPv4.BackColor = Color.Transparent
        LabelIndirizzoIPv6.BackColor = Color.Transparent
        LabelNote.BackColor = Color.Transparent
        LabelPartNumber.BackColor = Color.Transparent
        LabelUUID.BackColor = Color.Transparent
        LabelIMEI.BackColor = Color.Transparent
        LabelPUK.BackColor = Color.Transparent
        LabelMSISDN.BackColor = Color.Transparent
        ' Every hardware search field starts empty, so a freshly opened form has no search
        ' criteria set.
        TextBoxDescrizioneHardware.Text = ""
        TextBoxSerialNumber.Text = ""
        TextBoxMatricola.Text = ""
        TextBoxCodiceDocumento.Text = ""
        TextBoxDataDocumento.Text = ""
        TextBoxDominioWorkgroup.Text = ""
        TextBoxNomeNetBIOS.Text = ""
        TextBoxIndirizzoMAC.Text = ""
        TextBoxIndirizzoIPv4.Text = ""
        TextBoxIndirizzoIPv6.Text = ""
        TextBoxNote.Text = ""
        TextBoxPartNumber.Text = ""
        TextBoxUUID.Text = ""
        TextBoxIMEI.Text = ""
        TextBoxPUK.Text = ""
        TextBoxMSISDN.Text = ""

#End Region

#Region "TabPage Postazioni"

        ' The workstation tab gets the same treatment: transparent labels and empty fields.
        LabelDescrizionePostazione.BackColor = Color.Transparent
        LabelUtenteDominioAssociato.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelTelefono2.BackColor = Color.Transparent
        LabelTelefonoMobile.BackColor = Color.Transparent
        LabelTelefonoFax.BackColor = Color.Transparent
        LabelTelefonoAbitazione.BackColor = Color.Transparent
        LabelTelefonoAbitazione2.BackColor = Color.Transparent
        LabeleMail.BackColor = Color.Transparent
        LabelNotePostazione.BackColor = Color.Transparent
        TextBoxDescrizionePostazione.Text = ""
        TextBoxUtenteDominioAssociato.Text = ""
        TextBoxTelefono.Text = ""
        TextBoxTelefono2.Text = ""
        TextBoxTelefonoMobile.Text = ""
        TextBoxTelefonoFax.Text = ""
        TextBoxTelefonoAbitazione.Text = ""
        TextBoxTelefonoAbitazione2.Text = ""
        TextBoxeMail.Text = ""
        TextBoxNotePostazione.Text = ""

#End Region

#Region "TabPage Chiamate"

        ' The tickets tab is prepared like the others even when it is disposed a few lines later.
        LabelNumeroChiamata.BackColor = Color.Transparent
        LabelAnnoRiferimento.BackColor = Color.Transparent
        LabelNoteGuasto.BackColor = Color.Transparent
        TextBoxNumeroChiamata.Text = ""
        TextBoxAnnoRiferimento.Text = ""
        TextBoxNoteGuasto.Text = ""

#End Region

#Region "Ordinamento per il tasto TAB"

        ' A running counter gives each control the next TabIndex in the listed order, so
        ' reordering these lines reorders keyboard navigation. TabIndex is relative to each
        ' control's own container, so only the order among controls on the same tab page matters
        ' there.
        Dim i As Integer = 0

        ' Worked example: TextBoxAmbitoRicerca gets 0, TabControlRicerca 1, TextBoxNomeNetBIOS 2
        ' and ComboBoxTipoRicercaDominioWorkGroup 3.
        TextBoxAmbitoRicerca.TabIndex = i
        i += 1

        TabControlRicerca.TabIndex = i
        i += 1

        ' The NetBIOS name field has no match-type combo before it, unlike most fields that
        ' follow, where each combo comes just before its text box.
        TextBoxNomeNetBIOS.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDominioWorkGroup.TabIndex = i
        i += 1
        TextBoxDominioWorkgroup.TabIndex = i
        i += 1

        ComboBoxTipoRicercaSerialNumber.TabIndex = i
        i += 1
        TextBoxSerialNumber.TabIndex = i
        i += 1
        ComboBoxTipoRicercaMatricola.TabIndex = i
        i += 1
        TextBoxMatricola.TabIndex = i
        i += 1
        ComboBoxTipoRicercaCodiceDocumento.TabIndex = i
        i += 1
        TextBoxCodiceDocumento.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDataDocumento.TabIndex = i
        i += 1
        TextBoxDataDocumento.TabIndex = i
        i += 1
        ComboBoxTipoRicercaDescrizioneHardware.TabIndex = i
        i += 1
        TextBoxDescrizioneHardware.TabIndex = i
        i += 1

        ComboBoxTipoRicercaIndirizzoMAC.TabIndex = i
        i += 1
        TextBoxIndirizzoMAC.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIndirizzoIPv4.TabIndex = i
        i += 1
        TextBoxIndirizzoIPv4.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIndirizzoIPv6.TabIndex = i
        i += 1
        TextBoxIndirizzoIPv6.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNote.TabIndex = i
        i += 1
        TextBoxNote.TabIndex = i
        i += 1

        ComboBoxTipoRicercaPartNumber.TabIndex = i
        i += 1
        TextBoxPartNumber.TabIndex = i
        i += 1
        ComboBoxTipoRicercaUUID.TabIndex = i
        i += 1
        TextBoxUUID.TabIndex = i
        i += 1
        ComboBoxTipoRicercaIMEI.TabIndex = i
        i += 1
        TextBoxIMEI.TabIndex = i
        i += 1
        ComboBoxTipoRicercaPUK.TabIndex = i
        i += 1
        TextBoxPUK.TabIndex = i
        i += 1
        ComboBoxTipoRicercaMSISDN.TabIndex = i
        i += 1
        TextBoxMSISDN.TabIndex = i
        i += 1

        ' The workstation description, like the NetBIOS name, is a text box with no match-type
        ' combo in front of it.
        TextBoxDescrizionePostazione.TabIndex = i
        i += 1
        ComboBoxTipoRicercaUtenteDominioAssociato.TabIndex = i
        i += 1
        TextBoxUtenteDominioAssociato.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefono.TabIndex = i
        i += 1
        TextBoxTelefono.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefono2.TabIndex = i
        i += 1
        TextBoxTelefono2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoMobile.TabIndex = i
        i += 1
        TextBoxTelefonoMobile.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoFax.TabIndex = i
        i += 1
        TextBoxTelefonoFax.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoAbitazione.TabIndex = i
        i += 1
        TextBoxTelefonoAbitazione.TabIndex = i
        i += 1
        ComboBoxTipoRicercaTelefonoAbitazione2.TabIndex = i
        i += 1
        TextBoxTelefonoAbitazione2.TabIndex = i
        i += 1
        ComboBoxTipoRicercaEMail.TabIndex = i
        i += 1
        TextBoxeMail.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNotePostazione.TabIndex = i
        i += 1
        TextBoxNotePostazione.TabIndex = i
        i += 1

        ' The ticket number field also has no combo, while the year and fault-note fields each
        ' have one.
        TextBoxNumeroChiamata.TabIndex = i
        i += 1
        ComboBoxTipoRicercaAnnoRiferimento.TabIndex = i
        i += 1
        TextBoxAnnoRiferimento.TabIndex = i
        i += 1
        ComboBoxTipoRicercaNoteGuasto.TabIndex = i
        i += 1
        TextBoxNoteGuasto.TabIndex = i
        i += 1

        ' The OK and Cancel buttons take the two highest indexes, so Tab reaches them after all
        ' search fields.
        ButtonOK.TabIndex = i
        i += 1
        ' The counter is not advanced after the last control because nothing else is numbered
        ' after it.
        ButtonAnnulla.TabIndex = i

#End Region

        ' Index 0 selects the first match-type option of each combo. Each combo box must therefore
        ' hold at least one item, or setting SelectedIndex raises ArgumentOutOfRangeException.
        ComboBoxTipoRicercaDominioWorkGroup.SelectedIndex = 0
        ComboBoxTipoRicercaSerialNumber.SelectedIndex = 0
        ComboBoxTipoRicercaMatricola.SelectedIndex = 0
        ComboBoxTipoRicercaCodiceDocumento.SelectedIndex = 0
        ComboBoxTipoRicercaDataDocumento.SelectedIndex = 0
        ComboBoxTipoRicercaDescrizioneHardware.SelectedIndex = 0
        ComboBoxTipoRicercaIndirizzoMAC.SelectedIndex = 0
        ComboBoxTipoRicercaIndirizzoIPv4.SelectedIndex = 0
        ComboBoxTipoRicercaIndirizzoIPv6.SelectedIndex = 0
        ComboBoxTipoRicercaNote.SelectedIndex = 0
        ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
        ComboBoxTipoRicercaNoteGuasto.SelectedIndex = 0
        ComboBoxTipoRicercaPartNumber.SelectedIndex = 0
        ComboBoxTipoRicercaUUID.SelectedIndex = 0
        ComboBoxTipoRicercaIMEI.SelectedIndex = 0
        ComboBoxTipoRicercaPUK.SelectedIndex = 0
        ComboBoxTipoRicercaMSISDN.SelectedIndex = 0
        ComboBoxTipoRicercaUtenteDominioAssociato.SelectedIndex = 0
        ComboBoxTipoRicercaTelefono.SelectedIndex = 0
        ComboBoxTipoRicercaTelefono2.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoMobile.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoFax.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoAbitazione.SelectedIndex = 0
        ComboBoxTipoRicercaTelefonoAbitazione2.SelectedIndex = 0
        ComboBoxTipoRicercaEMail.SelectedIndex = 0
        ComboBoxTipoRicercaNotePostazione.SelectedIndex = 0
        ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
        ComboBoxTipoRicercaNoteGuasto.SelectedIndex = 0

        ' Shows the current connection as server and database joined by a backslash, for example
        ' SRV01\Inventario.
        LabelConnessioneCorrente2.Text = NomeServer_internal & "\" & NomeDataBase_internal

        ' The configuration is read through a stored-procedure wrapper for the same server and
        ' database that the form uses everywhere else.
        ConfigurazioneAttualeLanleRix = SP1.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        ' Only the SMALLBUSINESS configuration removes ticket search. Disposing the TabPage takes
        ' it out of TabControlRicerca and disposes the controls on it as well.
        If ConfigurazioneAttualeLanleRix = ConfigurazioneLanleRix.SMALLBUSINESS Then
            TabPageChiamate.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Public, so it can be called again later to refresh texts. Each assignment reads the matching
    ''' string from My.Resources in the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Ricerca_elementi

        LabelConnessioneCorrente1.Text = My.Resources.Connessione
        LabelAmbitoRicerca.Text = My.Resources.Ambito_ricerca

        TabPageHardware.Text = My.Resources.Trova_oggetti
        TabPagePostazioni.Text = My.Resources.Trova_postazione
        ' Tab page captions are set here even for the tickets page, which may be disposed later
        ' during Load.
        TabPageChiamate.Text = My.Resources.Trova_ticket

        'TabPage Hardware: inizio
        '   Etichette
        LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        LabelDominioWorkgroup.Text = My.Resources.Dominio_Workgroup
        LabelSerialNumber.Text = My.Resources.Serial_number
        LabelMatricola.Text = My.Resources.Matricola
        LabelCodiceDocumento.Text = My.Resources.Codice_documento
        LabelDataDocumento.Text = My.Resources.Data_documento
        LabelDescrizioneHardware.Text = My.Resources.Descrizione_hardware
        LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
        LabelNote.Text = My.Resources.Note
        LabelPartNumber.Text = My.Resources.Part_number
        ' These four captions are fixed literals and do not change with the language.
        LabelUUID.Text = "UUID"
        LabelIMEI.Text = "IMEI"
        LabelPUK.Text = "PUK"
        LabelMSISDN.Text = "MSISDN"
        'TabPage Hardware: fine

        'TabPage Postazioni: inizio
        '   Etichette
        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        LabelTelefono.Text = My.Resources.Telefono
        ' The second phone line reuses the phone caption with a " (2)" suffix, so both fields stay
        ' consistent in every language.
        LabelTelefono2.Text = My.Resources.Telefono & " (2)"
        LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
        LabelTelefonoFax.Text = My.Resources.Fax
        LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
        LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
        LabeleMail.Text = My.Resources.eMail
        LabelNotePostazione.Text = My.Resources.Note
        'TabPage Postazioni: fine

        'TabPage Chiamate: inizio
        '   Etichette
        LabelNumeroChiamata.Text = My.Resources.Numero_ticket
        LabelAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
        LabelNoteGuasto.Text = My.Resources.Note_guasto
        ' The two note labels on the tickets tab tell the user that open-ticket layout will be
        ' used.
        LabelNotaChiamate1.Text = My.Resources.Nota
        LabelNotaChiamate2.Text = My.Resources.Verrà_utilizzato_il_layout_per_le_chiamate_aperte
        'TabPage Chiamate: fine

        'Pulsante OK
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

#Region "Ambito della ricerca"

    ''' <summary>
    ''' Builds a backslash-separated path of names from organization down to workstation. It stops
    ''' at the first level that equals ModuloInizio.GUID_NULLO, and ignores all deeper arguments
    ''' even if they are set. Each resolver call opens and closes its own database connection.
    ''' </summary>
    Public Function RisolviStringaAmbito(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As String

        ' A null organization means no scope restriction, so the whole-database text is returned
        ' and no query runs.
        If Organizzazione = ModuloInizio.GUID_NULLO Then
            RisolviStringaAmbito = My.Resources.Tutto_il_database
            Exit Function
        End If

        ' Error messages and the not-found text from each resolver are placed into the path as if
        ' they were names.
        RisolviStringaAmbito = RisolviNomeOrganizzazione(Organizzazione)

        ' Worked example: if organization and area are set but the site is GUID_NULLO, the result
        ' is "OrgName\AreaName" after two queries.
        If Area = ModuloInizio.GUID_NULLO Then Exit Function
        RisolviStringaAmbito &= "\" & RisolviNomeArea(Organizzazione, Area)

        If Sito = ModuloInizio.GUID_NULLO Then Exit Function
        RisolviStringaAmbito &= "\" & RisolviNomeSito(Organizzazione, Area, Sito)

        If Building = ModuloInizio.GUID_NULLO Then Exit Function
        RisolviStringaAmbito &= "\" & RisolviNomeBuilding(Organizzazione, Area, Sito, Building)

        If Piano = ModuloInizio.GUID_NULLO Then Exit Function
        RisolviStringaAmbito &= "\" & RisolviNomePiano(Organizzazione, Area, Sito, Building, Piano)

        If Room = ModuloInizio.GUID_NULLO Then Exit Function
        ' Each deeper resolver receives the full chain of ancestor keys, so a name is found only
        ' if the stored row matches every level above it.
        RisolviStringaAmbito &= "\" & RisolviNomeRoom(Organizzazione, Area, Sito, Building, Piano, Room)

        If Postazione = ModuloInizio.GUID_NULLO Then Exit Function
        RisolviStringaAmbito &= "\" & RisolviNomePostazione(Organizzazione, Area, Sito, Building, Piano, Room, Postazione)

    End Function

#Region "Organizzazioni"

    ''' <summary>
    ''' Returns the organization's trimmed description for the given SID. The Area, Site, Building,
    ''' Floor and Room resolvers follow the same pattern. On a connection or query failure, a
    ''' message box is shown and the exception text is returned. If no row matches, the localized
    ''' not-found text is returned.
    ''' </summary>
    Public Function RisolviNomeOrganizzazione(ByVal Organizzazione As Guid) As String

        ' The empty default is what the function returns only if no later assignment runs.
        RisolviNomeOrganizzazione = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        ' SP is used here only to build the connection string. The timeout passed to it presumably
        ' ends up in that string.
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        ' A failed Open sets Errore, which skips the query. The connection is then never opened
        ' and so needs no closing.
        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            ' The exception message itself becomes the return value, so callers cannot tell it
            ' apart from a real name.
            RisolviNomeOrganizzazione = ex.Message
            MsgBox(RisolviNomeOrganizzazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizioneOrganizzazione"
            StringaSQL &= " from Organizzazioni"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            ' The GUID is passed as its string form, for example
            ' "3f2504e0-4f89-11d3-9a0c-0305e82c3301". Because it goes in as a parameter, it is
            ' never placed inside the SQL text.
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)

            Try
                ' If ExecuteReader fails, no reader is used, but the connection is still closed
                ' below, because that Close sits outside the inner error check.
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomeOrganizzazione = ex.Message
                MsgBox(RisolviNomeOrganizzazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    ' Only the first row is read. If several rows share the SID, which one is
                    ' returned depends on the order the server sends them.
                    If .HasRows = True Then
                        .Read()
                        ' Trim strips padding, for example from fixed-length char columns.
                        ' GetString(0) expects the column to hold a non-null string.
                        RisolviNomeOrganizzazione = Trim(.GetString(0))
                    Else
                        RisolviNomeOrganizzazione = My.Resources.NON_TROVATO
                    End If

                    ' The reader is closed before the connection, and no other command runs while
                    ' it is open.
                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#Region "Aree"

    ''' <summary>
    ''' Looks up an area by organization and area together, so an area SID paired with the wrong
    ''' organization returns the not-found text. Error handling and return values match
    ''' RisolviNomeOrganizzazione.
    ''' </summary>
    Public Function RisolviNomeArea(ByVal Organizzazione As Guid, ByVal Area As Guid) As String

        RisolviNomeArea = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            RisolviNomeArea = ex.Message
            MsgBox(RisolviNomeArea, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizioneArea"
            StringaSQL &= " from Aree"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Filtering by both keys is what enforces the parent–child chain that
            ' RisolviStringaAmbito relies on.
            StringaSQL &= "   and SIDArea = @SIDArea"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDArea", Area.ToString)

            Try
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomeArea = ex.Message
                MsgBox(RisolviNomeArea, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows = True Then
                        .Read()
                        RisolviNomeArea = Trim(.GetString(0))
                    Else
                        RisolviNomeArea = My.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#Region "Siti"

    ''' <summary>
    ''' Resolves a site name using organization, area and site keys, all of which must match the
    ''' same row. Errors and missing rows are handled exactly as in the other resolvers.
    ''' </summary>
    Public Function RisolviNomeSito(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid) As String

        RisolviNomeSito = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            RisolviNomeSito = ex.Message
            MsgBox(RisolviNomeSito, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizioneSito"
            StringaSQL &= " from Siti"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDArea = @SIDArea"
            StringaSQL &= "   and SIDSito = @SIDSito"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDArea", Area.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDSito", Sito.ToString)

            Try
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomeSito = ex.Message
                MsgBox(RisolviNomeSito, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows = True Then
                        .Read()
                        RisolviNomeSito = Trim(.GetString(0))
                    Else
                        RisolviNomeSito = My.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#Region "Buildings"

    ''' <summary>
    ''' Resolves a building name using four keys, from organization down to building. Returns the
    ''' trimmed description, the not-found text, or the exception message after a message box.
    ''' </summary>
    Public Function RisolviNomeBuilding(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid) As String

        RisolviNomeBuilding = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            RisolviNomeBuilding = ex.Message
            MsgBox(RisolviNomeBuilding, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizioneBuilding"
            StringaSQL &= " from Buildings"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDArea = @SIDArea"
            StringaSQL &= "   and SIDSito = @SIDSito"
            StringaSQL &= "   and SIDBuilding = @SIDBuilding"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDArea", Area.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDBuilding", Building.ToString)

            Try
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomeBuilding = ex.Message
                MsgBox(RisolviNomeBuilding, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows = True Then
                        .Read()
                        RisolviNomeBuilding = Trim(.GetString(0))
                    Else
                        RisolviNomeBuilding = My.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#Region "Piani"

    ''' <summary>
    ''' Resolves a floor name using five keys, from organization down to floor. Uses its own
    ''' connection, opened and closed within this call.
    ''' </summary>
    Public Function RisolviNomePiano(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid) As String

        RisolviNomePiano = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            RisolviNomePiano = ex.Message
            MsgBox(RisolviNomePiano, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizionePiano"
            StringaSQL &= " from Piani"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDArea = @SIDArea"
            StringaSQL &= "   and SIDSito = @SIDSito"
            StringaSQL &= "   and SIDBuilding = @SIDBuilding"
            StringaSQL &= "   and SIDPiano = @SIDPiano"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDArea", Area.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDPiano", Piano.ToString)

            Try
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomePiano = ex.Message
                MsgBox(RisolviNomePiano, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows = True Then
                        .Read()
                        RisolviNomePiano = Trim(.GetString(0))
                    Else
                        RisolviNomePiano = My.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#Region "Rooms"

    ''' <summary>
    ''' Resolves a room name using six keys, from organization down to room. It is the deepest level
    ''' resolved in this file and follows the same pattern as the resolvers above.
    ''' </summary>
    Public Function RisolviNomeRoom(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid) As String

        RisolviNomeRoom = ""
        Dim DataReader As SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String = ""
        Dim SP1 As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim SqlConnection1 As New SqlConnection(SP1.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Try
            SqlConnection1.Open()
        Catch ex As Exception
            Errore = True
            RisolviNomeRoom = ex.Message
            MsgBox(RisolviNomeRoom, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not Errore Then
            StringaSQL = "Select DescrizioneRoom"
            StringaSQL &= " from Rooms"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDArea = @SIDArea"
            StringaSQL &= "   and SIDSito = @SIDSito"
            StringaSQL &= "   and SIDBuilding = @SIDBuilding"
            StringaSQL &= "   and SIDPiano = @SIDPiano"
            StringaSQL &= "   and SIDRoom = @SIDRoom"
            Dim SqlCommand1 As New SqlCommand(StringaSQL, SqlConnection1)
            SqlCommand1.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDArea", Area.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDSito", Sito.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDBuilding", Building.ToString)
            SqlCommand1.Parameters.AddWithValue("@SIDPiano", Piano.ToString)
            ' All six parameters are passed as GUID strings in the same format, and each must
            ' equal its column in the same Rooms row.
            SqlCommand1.Parameters.AddWithValue("@SIDRoom", Room.ToString)

            Try
                DataReader = SqlCommand1.ExecuteReader
            Catch ex As Exception
                Errore = True
                RisolviNomeRoom = ex.Message
                MsgBox(RisolviNomeRoom, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not Errore Then
                With DataReader
                    If .HasRows = True Then
                        .Read()
                        RisolviNomeRoom = Trim(.GetString(0))
                    Else
                        RisolviNomeRoom = My.Resources.NON_TROVATO
                    End If

                    .Close()
                End With
            End If

            SqlConnection1.Close()
        End If

    End Function

#End Region

#End Region

#End Region

End Class
