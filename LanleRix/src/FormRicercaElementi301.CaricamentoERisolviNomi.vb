' Prepares the element search window and turns the location keys of a search scope into a readable
' path. On load the form puts its captions in place through GlobalizzaControlli, clears the search
' fields, fixes the keyboard order, and selects the first option of each match-type combo box. It
' also shows the current server and database, and drops the tickets page when the application
' configuration reads as SMALLBUSINESS. RisolviStringaAmbito walks the hierarchy of organization,
' area, site, building, floor, room and workstation, calling one resolver per level. Each resolver
' opens its own connection from the shared server, database and timeout values, reads one
' description and closes again.
Imports LanleRix.ModuloInizio
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Partial Public Class FormRicercaElementi301
   Inherits System.Windows.Forms.Form


   ''' <summary>
   ''' Runs when the form first loads. Every combo box set below must already hold at least one
   ''' item, because setting SelectedIndex to 0 on an empty list raises ArgumentOutOfRangeException.
   ''' </summary>
   Private Sub FormCercaElementi_Load(sender As Object, e As EventArgs) Handles MyBase.Load
      ' This SP instance is built from server, database and timeout, and here it serves only the
      ' configuration read at the end of the handler; the name resolvers below build their own SP
      ' from the timeout alone.
      Dim sp As New SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)
      '
      GlobalizzaControlli()
      '
      ' inizializza gli sfondi delle etichette
      LabelConnessioneCorrente1.BackColor = Color.Transparent
      ' A transparent BackColor lets the form or tab page background show through behind each
      ' caption label.
      LabelAmbitoRicerca.BackColor = Color.Transparent
      '
      ' sfondo pagina Hardware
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
      '
      TextBoxDescrizioneHardware.Text = ""
      ' Every hardware criterion starts empty each time the form is loaded.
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
      '
      ' sfondo pagina Postazione
      LabelDescrizionePostazione.BackColor = Color.Transparent
      ' The workstation page gets the same treatment: transparent labels first, then cleared text
      ' boxes.
      LabelUtenteDominioAssociato.BackColor = Color.Transparent
      LabelTelefono.BackColor = Color.Transparent
      LabelTelefono2.BackColor = Color.Transparent
      LabelTelefonoMobile.BackColor = Color.Transparent
      LabelTelefonoFax.BackColor = Color.Transparent
      LabelTelefonoAbitazione.BackColor = Color.Transparent
      LabelTelefonoAbitazione2.BackColor = Color.Transparent
      LabeleMail.BackColor = Color.Transparent
      LabelNotePostazione.BackColor = Color.Transparent
      '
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
      '
      ' sfondo pagina Chiamate
      LabelNumeroChiamata.BackColor = Color.Transparent
      ' The tickets page follows the same pattern with its three criteria.
      LabelAnnoRiferimento.BackColor = Color.Transparent
      LabelNoteGuasto.BackColor = Color.Transparent
      '
      TextBoxNumeroChiamata.Text = ""
      TextBoxAnnoRiferimento.Text = ""
      TextBoxNoteGuasto.Text = ""
      ' imposta i tab
      Dim TabIndex As Integer = 0
      ' TabIndex is a running counter, so each control gets the next number in the order written
      ' here. The scope box gets 0, the tab control 1, TextBoxNomeNetBIOS 2,
      ' ComboBoxTipoRicercaDominioWorkGroup 3, TextBoxDominioWorkgroup 4, and so on. Inserting a
      ' control only means placing its line at the wanted point, because the later numbers shift
      ' by themselves.
      TextBoxAmbitoRicerca.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TabControlRicerca.TabIndex = TabIndex : TabIndex = TabIndex + 1
      '
      ' hardware
      TextBoxNomeNetBIOS.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ' For each criterion that has a match-type combo, Tab reaches the combo before its text box.
      ' The first field of each page (NetBIOS name, workstation description, ticket number) has no
      ' combo and comes straight after the previous page.
      ComboBoxTipoRicercaDominioWorkGroup.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxDominioWorkgroup.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaSerialNumber.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxSerialNumber.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaMatricola.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxMatricola.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaCodiceDocumento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxCodiceDocumento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaDataDocumento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxDataDocumento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaDescrizioneHardware.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxDescrizioneHardware.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaIndirizzoMAC.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxIndirizzoMAC.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaIndirizzoIPv4.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxIndirizzoIPv4.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaIndirizzoIPv6.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxIndirizzoIPv6.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaNote.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxNote.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaPartNumber.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxPartNumber.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaUUID.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxUUID.TabIndex = TabIndex : TabIndex = TabIndex + 1
      '
      ' postazione
      TextBoxDescrizionePostazione.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ' The workstation page continues the same counter. Its description box gets 27 because the
      ' hardware page ended with TextBoxUUID at 26.
      ComboBoxTipoRicercaUtenteDominioAssociato.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxUtenteDominioAssociato.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefono.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefono.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefono2.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefono2.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefonoMobile.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefonoMobile.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefonoFax.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefonoFax.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefonoAbitazione.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefonoAbitazione.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaTelefonoAbitazione2.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxTelefonoAbitazione2.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaEMail.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxeMail.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaNotePostazione.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxNotePostazione.TabIndex = TabIndex : TabIndex = TabIndex + 1
      '
      ' chiamata
      TextBoxNumeroChiamata.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ' The ticket page starts at 46 with TextBoxNumeroChiamata, and its two combo and text pairs
      ' take 47 to 50.
      ComboBoxTipoRicercaAnnoRiferimento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxAnnoRiferimento.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ComboBoxTipoRicercaNoteGuasto.TabIndex = TabIndex : TabIndex = TabIndex + 1
      TextBoxNoteGuasto.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ' ButtonOK ends up at 51. ButtonAnnulla takes the final value, 52, without a further
      ' increment because nothing follows it.
      ButtonOK.TabIndex = TabIndex : TabIndex = TabIndex + 1
      ButtonAnnulla.TabIndex = TabIndex
      '
      ' imposta il valore di default per la combo box della ricerca delle opzioni di ricerca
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
      '
      LabelConnessioneCorrente2.Text = NomeServer_internal & "\" & NomeDataBase_internal
      '
      ' disabilita la pagina delle chiamate in base alla configurazione dell'applicazione
      If sp.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal) = ConfigurazioneLanleRix.SMALLBUSINESS Then
         ' The configuration value is read from the database on every load. When it equals
         ' SMALLBUSINESS, disposing TabPageChiamate also removes it from TabControlRicerca, taking
         ' its ticket criteria out of the window.
         TabPageChiamate.Dispose()   ' disabilita la pagina "chiamate"
      End If
   End Sub


   '
   '
   Public Sub GlobalizzaControlli()
      ' Sets the window title and the captions from the project resources, so the text follows the
      ' resource culture in use. Load calls it before anything else, and being Public it can be
      ' called again to reapply the texts.
      Text = My.Resources.Ricerca_elementi
      '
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
      LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
      LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
      LabelNote.Text = My.Resources.Note
      LabelPartNumber.Text = My.Resources.Part_number
      ' The UUID caption is a literal rather than a resource, so it reads the same in every
      ' language.
      LabelUUID.Text = "UUID"
      '
      LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
      LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
      LabelTelefono.Text = My.Resources.Telefono
      ' The second phone caption reuses the Telefono resource with a " (2)" suffix instead of a
      ' resource of its own; the second home phone caption below works the same way.
      LabelTelefono2.Text = My.Resources.Telefono & " (2)"
      LabelTelefonoMobile.Text = My.Resources.Telefono_mobile
      LabelTelefonoFax.Text = My.Resources.Fax
      LabelTelefonoAbitazione.Text = My.Resources.Telefono_abitazione
      LabelTelefonoAbitazione2.Text = My.Resources.Telefono_abitazione & " (2)"
      LabeleMail.Text = My.Resources.eMail
      LabelNotePostazione.Text = My.Resources.Note
      '
      LabelNumeroChiamata.Text = My.Resources.Numero_ticket
      LabelAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
      LabelNoteGuasto.Text = My.Resources.Note_guasto
      '
      LabelNotaChiamate1.Text = My.Resources.Nota
      LabelNotaChiamate2.Text = My.Resources.Verrà_utilizzato_il_layout_per_le_chiamate_aperte
      ButtonOK.Text = My.Resources.OK
      ButtonAnnulla.Text = My.Resources.Annulla
   End Sub
   ''' <summary>
   ''' Builds the scope path shown to the user by joining resolved names with backslashes. It
   ''' descends one level at a time and stops at the first key equal to GUID_NULLO, and any deeper
   ''' keys are then ignored even if set. Example: with organization and area set, site GUID_NULLO
   ''' and building set, the result is "OrgName\AreaName" after two lookups, and the building is
   ''' never resolved. An organization equal to GUID_NULLO returns the Tutto_il_database text with
   ''' no database call.
   ''' </summary>
   Public Function RisolviStringaAmbito(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid,
                                        ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As String
      Dim S As String
      Dim NomeOrganizzazione As String
      Dim NomeArea As String
      Dim NomeSito As String
      Dim NomeBuilding As String
      Dim NomePiano As String
      Dim NomeRoom As String
      Dim NomePostazione As String
      '
      If Organizzazione = GUID_NULLO Then
         S = My.Resources.Tutto_il_database
      Else
         S = ""
         ' Each Risolvi call opens and closes its own connection, so a full seven-level path costs
         ' seven connections. A failed lookup returns an error message or the NON_TROVATO text,
         ' and that text is appended to the path like any other name.
         NomeOrganizzazione = RisolviNomeOrganizzazione(Organizzazione)
         S = S & NomeOrganizzazione
         If Area <> GUID_NULLO Then
            NomeArea = RisolviNomeArea(Organizzazione, Area)
            S = S & "\" & NomeArea
            If Sito <> GUID_NULLO Then
               NomeSito = RisolviNomeSito(Organizzazione, Area, Sito)
               S = S & "\" & NomeSito
               If Building <> GUID_NULLO Then
                  NomeBuilding = RisolviNomeBuilding(Organizzazione, Area, Sito, Building)
                  S = S & "\" & NomeBuilding
                  If Piano <> GUID_NULLO Then
                     NomePiano = RisolviNomePiano(Organizzazione, Area, Sito, Building, Piano)
                     S = S & "\" & NomePiano
                     If Room <> GUID_NULLO Then
                        NomeRoom = RisolviNomeRoom(Organizzazione, Area, Sito, Building, Piano, Room)
                        S = S & "\" & NomeRoom
                        If Postazione <> GUID_NULLO Then
                           ' The workstation lookup receives all six ancestor keys plus its own,
                           ' matching how each level is keyed by the full chain above it.
                           NomePostazione = RisolviNomePostazione(Organizzazione, Area, Sito, Building, Piano, Room, Postazione)
                           S = S & "\" & NomePostazione
                        End If
                     End If
                  End If
               End If
            End If
         End If
      End If
      ' The result has no leading or trailing separator. The organization name comes first, and
      ' each later segment is preceded by a backslash.
      Return S
   End Function
   ''' <summary>
   ''' Returns the trimmed description of one organization, or the NON_TROVATO text when no row
   ''' matches, or the exception message when connecting or querying fails. In the failure cases a
   ''' critical message box is shown before returning, so callers cannot tell an error from a real
   ''' name by the returned string alone.
   ''' </summary>
   Public Function RisolviNomeOrganizzazione(ByVal Organizzazione As Guid) As String
      ' Starting from an empty string gives the function a defined result before any branch
      ' assigns one.
      RisolviNomeOrganizzazione = ""
      ' ErrorConnessione gates every later step: once it is set, no further database work is
      ' attempted in this call.
      Dim ErrorConnessione As Boolean = False
      ' Only the timeout goes into the constructor here. Server and database are passed to
      ' StringaConnessione to build the connection string.
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         ' If Open throws, the connection never opens, and the whole query block, including the
         ' Close at the end, is skipped.
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         RisolviNomeOrganizzazione = ex.Message
         MsgBox(RisolviNomeOrganizzazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizioneOrganizzazione"
         S = S & " from Organizzazioni"
         ' The key is written as its default ToString text, the hyphenated 32-digit form, between
         ' single quotes and compared with SIDOrganizzazione.
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            ' When ExecuteReader throws, the reader stays Nothing. The flag then keeps the With
            ' block below from touching it, while the connection is still closed afterwards.
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomeOrganizzazione = ex.Message
            MsgBox(RisolviNomeOrganizzazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               ' HasRows separates a missing key from a found row. Only the first row is read, so
               ' any further rows sharing the key are ignored.
               If .HasRows Then
                  .Read()
                  ' Trim strips leading and trailing spaces from the stored description before it
                  ' is returned.
                  RisolviNomeOrganizzazione = Trim(.GetString(0))
               Else
                  RisolviNomeOrganizzazione = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         ' Reached after both a successful read and a failed ExecuteReader, so the opened
         ' connection is closed on both paths.
         SqlConnection1.Close()
      End If
   End Function
   ''' <summary>
   ''' Uses the same pattern as RisolviNomeOrganizzazione, one level down. The area must match both
   ''' the organization key and its own key, so an area key paired with the wrong organization
   ''' yields NON_TROVATO.
   ''' </summary>
   Public Function RisolviNomeArea(ByVal Organizzazione As Guid, ByVal Area As Guid) As String
      RisolviNomeArea = ""
      Dim ErrorConnessione As Boolean = False
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         ' On a failed open the message box appears, and RisolviStringaAmbito then appends this
         ' exception text as the area segment of the path.
         RisolviNomeArea = ex.Message
         MsgBox(RisolviNomeArea, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizioneArea"
         S = S & " from Aree"
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         ' Both conditions must hold, and the GUIDs are written in the same quoted text form as
         ' the organization key.
         S = S & "   and SIDArea = '" & Area.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomeArea = ex.Message
            MsgBox(RisolviNomeArea, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               If .HasRows Then
                  .Read()
                  RisolviNomeArea = Trim(.GetString(0))
               Else
                  RisolviNomeArea = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         SqlConnection1.Close()
      End If
   End Function
   ''' <summary>
   ''' Matches the site on organization, area and site keys together. The error text, not-found text
   ''' and trimming work as for the levels above.
   ''' </summary>
   Public Function RisolviNomeSito(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid) As String
      RisolviNomeSito = ""
      Dim ErrorConnessione As Boolean = False
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         RisolviNomeSito = ex.Message
         MsgBox(RisolviNomeSito, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizioneSito"
         S = S & " from Siti"
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         S = S & "   and SIDArea = '" & Area.ToString & "'"
         ' A site key found under a different area or organization does not satisfy this filter,
         ' so the lookup falls through to NON_TROVATO.
         S = S & "   and SIDSito = '" & Sito.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomeSito = ex.Message
            MsgBox(RisolviNomeSito, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               If .HasRows Then
                  .Read()
                  RisolviNomeSito = Trim(.GetString(0))
               Else
                  RisolviNomeSito = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         SqlConnection1.Close()
      End If
   End Function
   ''' <summary>
   ''' Four keys must all match for a building description to be returned. With any mismatch in the
   ''' chain, HasRows is false and the NON_TROVATO text comes back.
   ''' </summary>
   Public Function RisolviNomeBuilding(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid) As String
      RisolviNomeBuilding = ""
      Dim ErrorConnessione As Boolean = False
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         RisolviNomeBuilding = ex.Message
         MsgBox(RisolviNomeBuilding, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizioneBuilding"
         S = S & " from Buildings"
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         S = S & "   and SIDArea = '" & Area.ToString & "'"
         S = S & "   and SIDSito = '" & Sito.ToString & "'"
         ' The building key is the last of four conditions joined with "and", so the filter
         ' narrows to one building within the exact site, area and organization given.
         S = S & "   and SIDBuilding = '" & Building.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomeBuilding = ex.Message
            MsgBox(RisolviNomeBuilding, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               If .HasRows Then
                  .Read()
                  RisolviNomeBuilding = Trim(.GetString(0))
               Else
                  RisolviNomeBuilding = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         SqlConnection1.Close()
      End If
   End Function
   ''' <summary>
   ''' Resolves a floor with five matching keys. Otherwise it follows the building resolver step for
   ''' step, including the message box on connection or query failure.
   ''' </summary>
   Public Function RisolviNomePiano(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid) As String
      RisolviNomePiano = ""
      Dim ErrorConnessione As Boolean = False
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         RisolviNomePiano = ex.Message
         MsgBox(RisolviNomePiano, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizionePiano"
         S = S & " from Piani"
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         S = S & "   and SIDArea = '" & Area.ToString & "'"
         S = S & "   and SIDSito = '" & Sito.ToString & "'"
         S = S & "   and SIDBuilding = '" & Building.ToString & "'"
         ' The floor key completes the five-part filter. Each earlier key repeats the parent
         ' lookups' conditions, so the hierarchy is checked again at this level.
         S = S & "   and SIDPiano = '" & Piano.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomePiano = ex.Message
            MsgBox(RisolviNomePiano, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               If .HasRows Then
                  .Read()
                  RisolviNomePiano = Trim(.GetString(0))
               Else
                  RisolviNomePiano = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         SqlConnection1.Close()
      End If
   End Function
   ''' <summary>
   ''' Resolves a room with six matching keys. The error, not-found and trim handling repeat the
   ''' organization resolver line for line, so a change to that handling has to be made in each
   ''' resolver to keep the path output consistent.
   ''' </summary>
   Public Function RisolviNomeRoom(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid) As String
      RisolviNomeRoom = ""
      Dim ErrorConnessione As Boolean = False
      Dim sp As New SP(ConnectionTimeOut_internal)
      Dim SqlConnection1 As New SqlConnection(sp.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
      Try
         SqlConnection1.Open()
      Catch ex As Exception
         ErrorConnessione = True
         RisolviNomeRoom = ex.Message
         MsgBox(RisolviNomeRoom, MsgBoxStyle.Critical, My.Resources.Attenzione)
      End Try
      If Not ErrorConnessione Then
         Dim SqlCommand1 As SqlCommand
         Dim SqlDataReader1 As SqlDataReader = Nothing
         Dim S As String   ' stringa SQL
         '
         S = "Select DescrizioneRoom"
         S = S & " from Rooms"
         S = S & " where SIDOrganizzazione = '" & Organizzazione.ToString & "'"
         S = S & "   and SIDArea = '" & Area.ToString & "'"
         S = S & "   and SIDSito = '" & Sito.ToString & "'"
         S = S & "   and SIDBuilding = '" & Building.ToString & "'"
         S = S & "   and SIDPiano = '" & Piano.ToString & "'"
         ' The room key is the sixth condition, and no row is returned unless the full chain from
         ' organization to floor also matches.
         S = S & "   and SIDRoom = '" & Room.ToString & "'"
         SqlCommand1 = New SqlCommand(S, SqlConnection1)
         Try
            SqlDataReader1 = SqlCommand1.ExecuteReader()
         Catch ex As Exception
            ErrorConnessione = True
            RisolviNomeRoom = ex.Message
            MsgBox(RisolviNomeRoom, MsgBoxStyle.Critical, My.Resources.Attenzione)
         End Try
         If Not ErrorConnessione Then
            With SqlDataReader1
               If .HasRows Then
                  .Read()
                  RisolviNomeRoom = Trim(.GetString(0))
               Else
                  RisolviNomeRoom = My.Resources.NON_TROVATO
               End If
               '
               ' *** release delle risorse allocate ***
               .Close()
            End With
            SqlDataReader1 = Nothing
         End If
         ' Closed after both a successful read and a failed query. A failed Open never reaches
         ' this line because the connection was never opened.
         SqlConnection1.Close()
      End If
   End Function

End Class
