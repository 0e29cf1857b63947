' Shows a modal search dialog limited to the scope of a tree node and returns the query strings
' and search type chosen in it. ShowDialogConDati reads the server, database and scope GUIDs from
' the node's Tag and calls InizializzaFinestra. It then writes the scope path built by
' RisolviStringaAmbito into a text box and shows the form. After the form closes, it copies the
' *Ritorno fields into its ByRef parameters. The Load handler depends on the connection fields set
' beforehand: it localizes captions, clears inputs, fixes tab order, selects default match modes
' and drops tabs that the scope or configuration rule out.
Option Explicit On

Imports LanleRix.StoredProcedures.SP
Imports LanleRix.ModuliStampa.ModuliStampa
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuloInizio

Partial Public Class FormRicercaElementi300
    Inherits System.Windows.Forms.Form

#Region " Metodi "

    ''' <summary>
    ''' Runs setup only once per form instance, guarded by SwFinestraInizializzata_internal, so a
    ''' second call with another server or database keeps the first connection values.
    ''' </summary>
    Private Sub InizializzaFinestra(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short)

        If SwFinestraInizializzata_internal = False Then

            ' The flag is raised before any work, so if creating the helpers or reading the
            ' configuration throws, later calls still skip setup and the fields stay partly
            ' filled.
            SwFinestraInizializzata_internal = True

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' These helpers take only the timeout, while server and database are passed per call,
            ' as the next configuration read shows.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
            ModuliComuni_internal = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
            ' The configuration is read here once into a field; the Load handler reads it again
            ' through its own SP object, and that second result decides which tabs stay.
            ConfigurazioneLanleRix_internal = LogiXSP_internal.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

        End If
    End Sub
    ''' <summary>
    ''' The node's Tag is used by late binding, so its members are resolved at run time and a Tag
    ''' without them fails with an exception when it is read. The return value is the search type,
    ''' and the six strings come back through the ByRef parameters.
    ''' </summary>
    Public Function ShowDialogConDati(ByRef NodoStruttura As TreeNode, ByVal ConnectionTimeOut As Short, ByRef StringaCountSQL As String, ByRef StringaQuerySQL As String, ByRef StringaCountChiamateFallBackApertePiùMie As String, ByRef StringaQueryChiamateFallBackApertePiùMie As String, ByRef StringaCountChiamateFallBackSoloMie As String, ByRef StringaQueryChiamateFallBackSoloMie As String) As TipoRicerca

        ' Must run before ShowDialog, because the Load handler raised inside ShowDialog reads
        ' NomeServer_internal, NomeDataBase_internal and ConnectionTimeOut_internal.
        InizializzaFinestra(NodoStruttura.Tag.NomeServer, NodoStruttura.Tag.NomeDataBase, ConnectionTimeOut)

        ' Each scope level is a GUID, and ModuloInizio.GUID_NULLO marks a level that the node does
        ' not narrow.
        SIDOrganizzazioneAmbito_internal = NodoStruttura.Tag.SIDOrganizzazione
        SIDAreaAmbito_internal = NodoStruttura.Tag.SIDArea
        SIDSitoAmbito_internal = NodoStruttura.Tag.SIDSito
        SIDBuildingAmbito_internal = NodoStruttura.Tag.SIDBuilding
        SIDPianoAmbito_internal = NodoStruttura.Tag.SIDPiano
        SIDRoomAmbito_internal = NodoStruttura.Tag.SIDRoom
        SIDPostazioneAmbito_internal = NodoStruttura.Tag.SIDPostazione

        ' Disposing a TabPage removes it from its TabControl, so when the scope is already one
        ' postazione the postazione search tab is not offered. The page cannot be shown again on
        ' this form instance.
        If SIDPostazioneAmbito_internal <> ModuloInizio.GUID_NULLO Then TabPagePostazioni.Dispose()

        TextBoxAmbitoRicerca.Text = RisolviStringaAmbito(SIDOrganizzazioneAmbito_internal, SIDAreaAmbito_internal, SIDSitoAmbito_internal, SIDBuildingAmbito_internal, SIDPianoAmbito_internal, SIDRoomAmbito_internal, SIDPostazioneAmbito_internal)

        ' Blocks until the form closes, and the Load handler runs inside this call.
        Me.ShowDialog()
        ' An empty main query after closing is treated as cancel and overrides whatever
        ' TipoQueryRicerca held. For example, closing without building a query returns
        ' PREMUTO_ANNULLA.
        If StringaQuerySQLRitorno = "" Then TipoQueryRicerca = TipoRicerca.PREMUTO_ANNULLA

        ' All six strings are copied even on cancel, so callers receive whatever the *Ritorno
        ' fields hold, with the main query empty in that case.
        StringaCountSQL = StringaCountSQLRitorno
        StringaQuerySQL = StringaQuerySQLRitorno
        StringaCountChiamateFallBackApertePiùMie = StringaCountChiamateFallBackApertePiùMieRitorno
        StringaQueryChiamateFallBackApertePiùMie = StringaQueryChiamateFallBackApertePiùMieRitorno
        StringaCountChiamateFallBackSoloMie = StringaCountChiamateFallBackSoloMieRitorno
        StringaQueryChiamateFallBackSoloMie = StringaQueryChiamateFallBackSoloMieRitorno

        Return TipoQueryRicerca

    End Function

    ''' <summary>
    ''' Builds its own SP object with server, database and timeout from the fields set by
    ''' InizializzaFinestra, so it depends on that method having run first.
    ''' </summary>
    Private Sub FormCercaElementi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim LX002ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix

        ' Creo l'oggetto di trasporto dati

        Dim SPLocale As LanleRix.StoredProcedures.SP = New LanleRix.StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        ' Captions are set first, so the later steps work on controls that already show localized
        ' text.
        GlobalizzaControlli()

        ' Compilo i controlli

        LabelConnessioneCorrente1.BackColor = System.Drawing.Color.Transparent
        ' Transparent backgrounds let the labels show the surface they sit on instead of a solid
        ' block.
        LabelAmbitoRicerca.BackColor = System.Drawing.Color.Transparent

        LabelDescrizioneHardware.BackColor = System.Drawing.Color.Transparent
        LabelSerialNumber.BackColor = System.Drawing.Color.Transparent
        LabelMatricola.BackColor = System.Drawing.Color.Transparent
        LabelCodiceDocumento.BackColor = System.Drawing.Color.Transparent
        LabelDataDocumento.BackColor = System.Drawing.Color.Transparent
        LabelDominioWorkgroup.BackColor = System.Drawing.Color.Transparent
        LabelNomeNetBIOS.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoMAC.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoIPv4.BackColor = System.Drawing.Color.Transparent
        LabelIndirizzoIPv6.BackColor = System.Drawing.Color.Transparent
        LabelNote.BackColor = System.Drawing.Color.Transparent
        LabelPartNumber.BackColor = System.Drawing.Color.Transparent
        LabelUUID.BackColor = System.Drawing.Color.Transparent

        ' Every hardware filter starts empty, so text from an earlier use of this form instance
        ' does not carry over.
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

        LabelDescrizionePostazione.BackColor = System.Drawing.Color.Transparent
        LabelUtenteDominioAssociato.BackColor = System.Drawing.Color.Transparent
        LabelTelefono.BackColor = System.Drawing.Color.Transparent
        LabeleMail.BackColor = System.Drawing.Color.Transparent
        LabelNotePostazione.BackColor = System.Drawing.Color.Transparent

        TextBoxDescrizionePostazione.Text = ""
        TextBoxUtenteDominioAssociato.Text = ""
        TextBoxTelefono.Text = ""
        TextBoxeMail.Text = ""
        TextBoxNotePostazione.Text = ""

        LabelNumeroChiamata.BackColor = System.Drawing.Color.Transparent
        LabelAnnoRiferimento.BackColor = System.Drawing.Color.Transparent
        LabelNoteGuasto.BackColor = System.Drawing.Color.Transparent

        TextBoxNumeroChiamata.Text = ""
        TextBoxAnnoRiferimento.Text = ""
        TextBoxNoteGuasto.Text = ""

        ' A running counter gives each control in the list a distinct, increasing TabIndex. The
        ' sequence ends at 38 on ButtonAnnulla, which takes the last value without another
        ' increment.
        Dim NumeroController As Integer = 0

        ' Ordino i TabIndex dei controlli 
        TextBoxAmbitoRicerca.TabIndex = NumeroController : NumeroController += 1
        ' TabIndex orders only siblings within the same container, so the numbers given to fields
        ' on different tab pages only matter among controls that share a parent.
        TabControlRicerca.TabIndex = NumeroController : NumeroController += 1
        TextBoxNomeNetBIOS.TabIndex = NumeroController : NumeroController += 1
        ' Each match-mode combo sits just before the text box it qualifies, so tabbing reaches the
        ' mode and then the value.
        ComboBoxTipoRicercaDominioWorkGroup.TabIndex = NumeroController : NumeroController += 1
        TextBoxDominioWorkgroup.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaSerialNumber.TabIndex = NumeroController : NumeroController += 1
        TextBoxSerialNumber.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaMatricola.TabIndex = NumeroController : NumeroController += 1
        TextBoxMatricola.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaCodiceDocumento.TabIndex = NumeroController : NumeroController += 1
        TextBoxCodiceDocumento.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaDataDocumento.TabIndex = NumeroController : NumeroController += 1
        TextBoxDataDocumento.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaDescrizioneHardware.TabIndex = NumeroController : NumeroController += 1
        TextBoxDescrizioneHardware.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaIndirizzoMAC.TabIndex = NumeroController : NumeroController += 1
        TextBoxIndirizzoMAC.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaIndirizzoIPv4.TabIndex = NumeroController : NumeroController += 1
        TextBoxIndirizzoIPv4.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaIndirizzoIPv6.TabIndex = NumeroController : NumeroController += 1
        TextBoxIndirizzoIPv6.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaNote.TabIndex = NumeroController : NumeroController += 1
        TextBoxNote.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaPartNumber.TabIndex = NumeroController : NumeroController += 1
        TextBoxPartNumber.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaUUID.TabIndex = NumeroController : NumeroController += 1
        TextBoxUUID.TabIndex = NumeroController : NumeroController += 1
        ' The postazione and ticket fields keep the same increasing sequence after the hardware
        ' fields, and the OK and Annulla buttons close it.
        TextBoxDescrizionePostazione.TabIndex = NumeroController : NumeroController += 1
        TextBoxUtenteDominioAssociato.TabIndex = NumeroController : NumeroController += 1
        TextBoxTelefono.TabIndex = NumeroController : NumeroController += 1
        TextBoxeMail.TabIndex = NumeroController : NumeroController += 1
        TextBoxNotePostazione.TabIndex = NumeroController : NumeroController += 1
        TextBoxNumeroChiamata.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaAnnoRiferimento.TabIndex = NumeroController : NumeroController += 1
        TextBoxAnnoRiferimento.TabIndex = NumeroController : NumeroController += 1
        ComboBoxTipoRicercaNoteGuasto.TabIndex = NumeroController : NumeroController += 1
        TextBoxNoteGuasto.TabIndex = NumeroController : NumeroController += 1
        ButtonOK.TabIndex = NumeroController : NumeroController += 1
        ButtonAnnulla.TabIndex = NumeroController

        ' Setting index 0 selects each combo's first match mode as the default. It throws
        ' ArgumentOutOfRangeException if a combo has no items.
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

        ' The postazione combos get the same default, although they take no place in the tab
        ' sequence above.
        ComboBoxTipoRicercaUtenteDominioAssociato.SelectedIndex = 0
        ComboBoxTipoRicercaTelefono.SelectedIndex = 0
        ComboBoxTipoRicercaEMail.SelectedIndex = 0
        ComboBoxTipoRicercaNotePostazione.SelectedIndex = 0

        ComboBoxTipoRicercaAnnoRiferimento.SelectedIndex = 0
        ComboBoxTipoRicercaNoteGuasto.SelectedIndex = 0

        ' Shows the connection as "server\database" next to the connection caption.
        LabelConnessioneCorrente2.Text = NomeServer_internal + "\" + NomeDataBase_internal
        LX002ConfigurazioneLanleRix = SPLocale.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)
        ' With the SMALLBUSINESS configuration the ticket search tab is disposed, which removes it
        ' from the tab control for this form instance.
        If LX002ConfigurazioneLanleRix = LanleRix.StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then TabPageChiamate.Dispose()

    End Sub
    ''' <summary>
    ''' Sets form, tab, label and button captions from My.Resources, so the text follows the
    ''' resource set for the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Ricerca_elementi
        Me.LabelConnessioneCorrente1.Text = My.Resources.Connessione
        Me.LabelAmbitoRicerca.Text = My.Resources.Ambito_ricerca
        Me.TabPageHardware.Text = My.Resources.Trova_oggetti
        Me.TabPagePostazioni.Text = My.Resources.Trova_postazione
        Me.TabPageChiamate.Text = My.Resources.Trova_ticket
        Me.LabelNomeNetBIOS.Text = My.Resources.Nome_NetBIOS
        Me.LabelDominioWorkgroup.Text = My.Resources.Dominio_Workgroup
        Me.LabelSerialNumber.Text = My.Resources.Serial_number
        Me.LabelMatricola.Text = My.Resources.Matricola
        Me.LabelCodiceDocumento.Text = My.Resources.Codice_documento
        Me.LabelDataDocumento.Text = My.Resources.Data_documento
        Me.LabelDescrizioneHardware.Text = My.Resources.Descrizione_hardware
        Me.LabelIndirizzoMAC.Text = My.Resources.Indirizzo_MAC
        Me.LabelIndirizzoIPv4.Text = My.Resources.Indirizzo_IPv4
        Me.LabelIndirizzoIPv6.Text = My.Resources.Indirizzo_IPv6
        Me.LabelNote.Text = My.Resources.Note
        Me.LabelPartNumber.Text = My.Resources.Part_number
        ' This caption is a fixed literal and does not change with the resources.
        Me.LabelUUID.Text = "UUID"

        Me.LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        Me.LabelUtenteDominioAssociato.Text = My.Resources.Utente_associato
        Me.LabelTelefono.Text = My.Resources.Telefono
        Me.LabeleMail.Text = My.Resources.eMail
        ' Uses the same resource as the hardware notes label, so both tabs show the same caption.
        Me.LabelNotePostazione.Text = My.Resources.Note

        Me.LabelNumeroChiamata.Text = My.Resources.Numero_ticket
        Me.LabelAnnoRiferimento.Text = My.Resources.Anno_di_riferimento
        Me.LabelNoteGuasto.Text = My.Resources.Note_guasto
        Me.LabelNotaChiamate1.Text = My.Resources.Nota
        ' The note labels on the ticket tab take their text from resources, like every other
        ' caption here.
        Me.LabelNotaChiamate2.Text = My.Resources.Verrà_utilizzato_il_layout_per_le_chiamate_aperte

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub
    ''' <summary>
    ''' Builds a backslash-separated path of names, starting at the organization. It stops at the
    ''' first level whose GUID is GUID_NULLO and passes every ancestor GUID to each resolver. For
    ''' example, with organization and area set but sito null, the result is "OrgName\AreaName", and
    ''' the building, piano, room and postazione are ignored even if set.
    ''' </summary>
    Public Function RisolviStringaAmbito(ByVal Organizzazione As Guid, ByVal Area As Guid, ByVal Sito As Guid, ByVal Building As Guid, ByVal Piano As Guid, ByVal Room As Guid, ByVal Postazione As Guid) As String

        ' A null organization means the whole database, and all lower levels are then disregarded.
        If Organizzazione = ModuloInizio.GUID_NULLO Then

            Return My.Resources.Tutto_il_database

        Else

            Dim Stringa As String

            ' The organization name always begins the path, and each deeper level appends "\" and
            ' its name.
            Stringa = RisolviNomeOrganizzazione(Organizzazione)

            If Area <> ModuloInizio.GUID_NULLO Then
                Stringa = Stringa + "\" + RisolviNomeArea(Organizzazione, Area)
                If Sito <> ModuloInizio.GUID_NULLO Then
                    Stringa = Stringa + "\" + RisolviNomeSito(Organizzazione, Area, Sito)
                    If Building <> ModuloInizio.GUID_NULLO Then
                        Stringa = Stringa + "\" + RisolviNomeBuilding(Organizzazione, Area, Sito, Building)
                        If Piano <> ModuloInizio.GUID_NULLO Then
                            Stringa = Stringa + "\" + RisolviNomePiano(Organizzazione, Area, Sito, Building, Piano)
                            If Room <> ModuloInizio.GUID_NULLO Then
                                Stringa = Stringa + "\" + RisolviNomeRoom(Organizzazione, Area, Sito, Building, Piano, Room)
                                If Postazione <> ModuloInizio.GUID_NULLO Then
                                    Stringa = Stringa + "\" + RisolviNomePostazione(Organizzazione, Area, Sito, Building, Piano, Room, Postazione)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' The path holds one name per level, from the organization down to the last
            ' consecutive level that is set.
            Return Stringa

        End If

    End Function

#End Region

End Class
