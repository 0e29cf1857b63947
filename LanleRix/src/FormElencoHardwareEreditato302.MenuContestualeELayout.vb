' Drives the hardware grid's right-click menu and the saving, applying and deleting of column
' layouts for that grid. Each time the menu opens, the opening handler reads the application
' configuration from the database and hides or shows entries to match it. It labels the bulk
' actions with the number of selected rows, shows up to fifteen remote-control connector entries,
' and then rebuilds the layout submenus from the subkeys of a registry key under the current user.
' Layout names flow from those subkeys into submenu items, and a clicked item's text is the name
' later used to read back or delete that layout. The remaining handlers act on the first selected
' row, whose Tag carries the hardware pointer with its organization and hardware identifiers.
Imports LanleRix.Forms
Imports LanleRix.Impostazioni
Imports LanleRix.StoredProcedures
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports Microsoft.Win32

Partial Public Class FormElencoHardwareEreditato302
    Inherits FormElencoHardwareEreditatoGenerico

#Region "Opzioni rapide in fondo alla pagina"

    'maschera controllo remoto
    'fine maschera controllo remoto

#End Region

    ''' <summary>
    ''' Runs before the context menu is drawn, so every Visible and Text value set here is what the
    ''' user sees this time. Because it rebuilds the whole menu on each opening, the stored layouts
    ''' and the selection count are always current. When the grid is empty it skips the selection
    ''' labels, the connector entries and the layout reload, and those items keep whatever state the
    ''' previous opening left.
    ''' </summary>
    Private Sub ContextMenuStripHardware_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) _
        Handles ContextMenuStripHardware.Opening
        ' Counts the connector entries made visible in this pass. After the fifteen checks it
        ' decides whether the separator above the remote-control entries is shown.
        Dim I As Short
        Dim ConfigurazioneApplicazioneVirtuale As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim SP01 As StoredProcedures.SP
        Dim PuntatoreOggettoHardwareDaModificare As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        ' These three strings start empty and are handed to CaricaValoriPerControlloRemoto300
        ' together with the selected row's identifiers.
        Dim IPServerGestioneRemota As String, PortaServerGestioneRemota As String, MetodoServerGestioneRemota As String

        I = 0
        ' A stored-procedure helper bound to the same server, database and timeout as the rest of
        ' this form. It is used here only to read the configuration value.
        SP01 = New StoredProcedures.SP(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal)

        IPServerGestioneRemota = ""
        PortaServerGestioneRemota = ""
        MetodoServerGestioneRemota = ""

        'MOSTRA O NASCONDE OPZIONI IN BASE ALL'APPLICAZIONE VIRTUALE-----
        ConfigurazioneApplicazioneVirtuale = SP01.LX002_DatabaseLeggiConfigurazioneApplicazioneVirtuale(NomeServer_internal, NomeDataBase_internal)

        ' With the SMALLBUSINESS configuration, the open-call entry and its separator are hidden
        ' together, so no orphan separator is left in the menu.
        If ConfigurazioneApplicazioneVirtuale = StoredProcedures.ConfigurazioneLanleRix.SMALLBUSINESS Then
            MenuStripHardwareApriChiamata.Visible = False
            MenuStripHardwareFiller3.Visible = False

        Else
            ' Every other configuration shows both items again. This is needed because the menu
            ' object is reused and may have been hidden on an earlier opening.
            MenuStripHardwareApriChiamata.Visible = True
            MenuStripHardwareFiller3.Visible = True
        End If
        'MOSTRA O NASCONDE OPZIONI IN BASE ALL'APPLICAZIONE VIRTUALE-----

        'SE CI SONO RIGHE NELLA GRIGLIA
        If GrigliaDatiVB.RowCount > 0 Then

            'SE C'E' UNA RIGA SELEZIONATA
            If GrigliaDatiVB.SelectedRows.Count > 0 Then
                ' Only the first selected row supplies the identifiers used for the remote-control
                ' lookup, even when several rows are selected.
                PuntatoreOggettoHardwareDaModificare = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

                ' Each label is rebuilt from scratch as resource text, a space, the selection
                ' count and a space, followed by a singular or plural word. For example, with 3
                ' rows selected this entry reads the Apri text, then " 3 ", then the lowercased
                ' plural ticket word.
                MenuStripHardwareApriChiamata.Text = My.Resources.Apri
                MenuStripHardwareApriChiamata.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                ' Exactly one selected row takes the singular word; any count above one takes the
                ' plural.
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Tickets.ToLower
                Else
                    MenuStripHardwareApriChiamata.Text &= My.Resources.Ticket.ToLower
                End If

                ' Same pattern as the open-call label, except the object words are appended as
                ' stored in the resources, without lowercasing.
                MenuStripHardwareTrasferisci.Text = My.Resources.Sposta
                MenuStripHardwareTrasferisci.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareTrasferisci.Text &= My.Resources.oggetti
                Else
                    MenuStripHardwareTrasferisci.Text &= My.Resources.oggetto1
                End If

                ' With 1 row selected this reads the Scarica text, then " 1 ", then the singular
                ' object word.
                MenuStripHardwareScarica.Text = My.Resources.Scarica
                MenuStripHardwareScarica.Text &= " " & GrigliaDatiVB.SelectedRows.Count & " "
                If GrigliaDatiVB.SelectedRows.Count > 1 Then
                    MenuStripHardwareScarica.Text &= My.Resources.oggetti
                Else
                    MenuStripHardwareScarica.Text &= My.Resources.oggetto1
                End If

                'SETTO LE OPZIONI PER IL CONTROLLO REMOTO
                If FunzioniTabelle.CaricaValoriPerControlloRemoto300(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardwareDaModificare.SIDOrganizzazione, PuntatoreOggettoHardwareDaModificare.SIDHardware, IPServerGestioneRemota, PortaServerGestioneRemota, MetodoServerGestioneRemota) Then
                    'SE ESISTE ALMENO UN CONTROLLO REMOTO APPLICABILE ALL'HARDWARE
                    MenuStripHardwareControlloRemoto.Visible = True

                    '********MANIPOLAZIONE OGGETTI DEL CONTEXT MENU STRIP SULLA BASE DEI CONNETTORI PRESENTI*******

                    'CONNETTORE 1
                    If Trim(ArrayControlliRemoti_public(0).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(0).OggettoEliminato = False Then
                        ' A connector slot is shown only when its executable path is non-blank
                        ' after trimming and the slot is not flagged as deleted. Its title and
                        ' image then replace whatever the menu item held before. The slots are
                        ' read only after CaricaValoriPerControlloRemoto300 has returned True.
                        Me.MenuStripHardwareControlloRemotoConnessione01.Text = ArrayControlliRemoti_public(0).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione01, ArrayControlliRemoti_public(0).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione01.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione01.Visible = False
                    End If

                    'CONNETTORE 2
                    If Trim(ArrayControlliRemoti_public(1).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(1).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione02.Text = ArrayControlliRemoti_public(1).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione02, ArrayControlliRemoti_public(1).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione02.Visible = True
                        ' Slots 2 to 15 repeat the slot-1 logic with array indexes 1 to 14. Each
                        ' else branch hides its item, so a connector shown for a previous row does
                        ' not stay visible for this one.
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione02.Visible = False
                    End If

                    'CONNETTORE 3
                    If Trim(ArrayControlliRemoti_public(2).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(2).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione03.Text = ArrayControlliRemoti_public(2).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione03, ArrayControlliRemoti_public(2).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione03.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione03.Visible = False
                    End If

                    'CONNETTORE 4
                    If Trim(ArrayControlliRemoti_public(3).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(3).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione04.Text = ArrayControlliRemoti_public(3).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione04, ArrayControlliRemoti_public(3).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione04.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione04.Visible = False
                    End If

                    'CONNETTORE 5
                    If Trim(ArrayControlliRemoti_public(4).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(4).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione05.Text = ArrayControlliRemoti_public(4).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione05, ArrayControlliRemoti_public(4).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione05.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione05.Visible = False
                    End If

                    'CONNETTORE 6
                    If Trim(ArrayControlliRemoti_public(5).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(5).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione06.Text = ArrayControlliRemoti_public(5).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione06, ArrayControlliRemoti_public(5).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione06.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione06.Visible = False
                    End If

                    'CONNETTORE 7
                    If Trim(ArrayControlliRemoti_public(6).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(6).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione07.Text = ArrayControlliRemoti_public(6).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione07, ArrayControlliRemoti_public(6).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione07.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione07.Visible = False
                    End If

                    'CONNETTORE 8
                    If Trim(ArrayControlliRemoti_public(7).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(7).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione08.Text = ArrayControlliRemoti_public(7).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione08, ArrayControlliRemoti_public(7).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione08.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione08.Visible = False
                    End If

                    'CONNETTORE 9
                    If Trim(ArrayControlliRemoti_public(8).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(8).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione09.Text = ArrayControlliRemoti_public(8).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione09, ArrayControlliRemoti_public(8).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione09.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione09.Visible = False
                    End If

                    'CONNETTORE 10
                    If Trim(ArrayControlliRemoti_public(9).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(9).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione10.Text = ArrayControlliRemoti_public(9).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione10, ArrayControlliRemoti_public(9).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione10.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione10.Visible = False
                    End If

                    'CONNETTORE 11
                    If Trim(ArrayControlliRemoti_public(10).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(10).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione11.Text = ArrayControlliRemoti_public(10).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione11, ArrayControlliRemoti_public(10).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione11.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione11.Visible = False
                    End If

                    'CONNETTORE 12
                    If Trim(ArrayControlliRemoti_public(11).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(11).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione12.Text = ArrayControlliRemoti_public(11).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione12, ArrayControlliRemoti_public(11).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione12.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione12.Visible = False
                    End If

                    'CONNETTORE 13
                    If Trim(ArrayControlliRemoti_public(12).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(12).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione13.Text = ArrayControlliRemoti_public(12).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione13, ArrayControlliRemoti_public(12).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione13.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione13.Visible = False
                    End If

                    'CONNETTORE 14
                    If Trim(ArrayControlliRemoti_public(13).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(13).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione14.Text = ArrayControlliRemoti_public(13).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione14, ArrayControlliRemoti_public(13).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione14.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione14.Visible = False
                    End If

                    'CONNETTORE 15
                    If Trim(ArrayControlliRemoti_public(14).PercorsoEseguibile) <> "" And ArrayControlliRemoti_public(14).OggettoEliminato = False Then
                        Me.MenuStripHardwareControlloRemotoConnessione15.Text = ArrayControlliRemoti_public(14).TitoloControllo
                        SostituisciImmagineMenu(Me.MenuStripHardwareControlloRemotoConnessione15, ArrayControlliRemoti_public(14).ImmagineMemoryStream)
                        Me.MenuStripHardwareControlloRemotoConnessione15.Visible = True
                        I = I + 1
                    Else
                        'SE NON E' PRESENTE IL CONNETTORE LO NASCONDO
                        Me.MenuStripHardwareControlloRemotoConnessione15.Visible = False
                    End If

                    '********MANIPOLAZIONE OGGETTI DEL CONTEXT MENU STRIP SULLA BASE DEI CONNETTORI PRESENTI*******


                Else
                    'SE NON ESISTE ALMENO UN CONTROLLO REMOTO APPLICABILE ALL'HARDWARE
                    MenuStripHardwareControlloRemoto.Visible = False
                End If

                'ROUTINE CHE STABILISCE QUANTI SONO ATTIVI E GLI OGGETTI DA DISABILITARE
                If I = 0 Then
                    'NON CI SONO CONNETTORI VALIDI
                    MenuStripHardwareControlloRemotoFiller1.Visible = False
                Else
                    'CI SONO CONNETTORI VALIDI
                    MenuStripHardwareControlloRemotoFiller1.Visible = True
                End If

            End If

            'CARICO I LAYOUT
            CaricaSottomenuLayouts()

        End If
    End Sub

    ''' <summary>
    ''' Fills the apply and delete submenus with one item per layout stored in the registry. It is
    ''' called each time the context menu opens on a non-empty grid, and again after a layout is
    ''' deleted. If the layouts key is missing or has no subkeys, both submenus are disabled instead
    ''' of being left empty.
    ''' </summary>
    Public Overrides Sub CaricaSottomenuLayouts()
        Dim WriteRK As RegistryKey
        Dim Valori() As String
        Dim Valore As String

        ' The key is opened with write access, but only the subkey names are read here; each
        ' subkey name is a layout name.
        WriteRK = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
        If WriteRK Is Nothing = False Then
            Valori = WriteRK.GetSubKeyNames
            ' The key is closed as soon as the names are copied, so the menu building that follows
            ' holds no registry handle.
            WriteRK.Close()

            If Valori.Length > 0 Then
                MenuStripHardwareLayoutApplica.Enabled = True
                MenuStripHardwareLayoutElimina.Enabled = True

                ' Clearing before adding keeps repeated menu openings from piling up duplicate
                ' items. Dropping the old items also drops the handlers that were attached to
                ' them.
                MenuStripHardwareLayoutApplica.DropDownItems.Clear()
                For Each Valore In Valori
                    ' The cast relies on a ToolStripMenuItem's drop-down creating
                    ' ToolStripMenuItem entries from plain text. The item text is the layout name,
                    ' and MenuLayoutApplica_Click later reads that text as the name to load.
                    AddHandler CType(MenuStripHardwareLayoutApplica.DropDownItems.Add(Valore), ToolStripMenuItem).Click, AddressOf MenuLayoutApplica_Click
                Next

                ' The delete submenu gets the same names in the same order, wired to
                ' MenuLayoutElimina_Click.
                MenuStripHardwareLayoutElimina.DropDownItems.Clear()
                For Each Valore In Valori
                    AddHandler CType(MenuStripHardwareLayoutElimina.DropDownItems.Add(Valore), ToolStripMenuItem).Click, AddressOf MenuLayoutElimina_Click
                Next
            Else

                ' An existing but empty layouts key disables both submenus, which leaves whatever
                ' items they held unreachable.
                MenuStripHardwareLayoutApplica.Enabled = False
                MenuStripHardwareLayoutElimina.Enabled = False
            End If

        Else
            MenuStripHardwareLayoutApplica.Enabled = False
            MenuStripHardwareLayoutElimina.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Asks for a layout name and stores the grid's current column visibility and column order
    ''' under that name. It asks before overwriting an existing layout. The submenus are not
    ''' refreshed here; the next menu opening lists the new name.
    ''' </summary>
    Public Sub MenuStripHardwareLayoutSalva_Click(sender As System.Object, e As System.EventArgs) Handles MenuStripHardwareLayoutSalva.Click
        Dim Form01 As FormInserimentoNomeLayout
        Dim NomeLayout As String
        Dim Risposta As DialogResult

        ' NomeLayout starts empty and is passed to ShowDialogConDati. Whatever it holds after an
        ' OK result is the name that is checked and written.
        NomeLayout = ""
        Form01 = New FormInserimentoNomeLayout()
        If Form01.ShowDialogConDati(NomeLayout) = DialogResult.OK Then
            ' An existing name needs an explicit Yes from the user. A new name is treated as
            ' already confirmed, so both cases go through the single check that follows.
            If TabellaHardwareInterno.LayoutGiàPresente(NomeLayout) Then
                Risposta = MsgBox(My.Resources.Il_layout_specificato_esiste_già_Vuoi_sovrascriverlo, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
            Else
                Risposta = DialogResult.Yes
            End If

            ' MsgBoxResult.Yes and DialogResult.Yes share the value 6, so this one comparison
            ' works for both the message box answer and the value assigned directly.
            If Risposta = DialogResult.Yes Then
                ' Visibility is written before order. Both go under the same layout name, so
                ' MenuLayoutApplica_Click can read them back as a pair.
                TabellaHardwareInterno.ScriviChiaveMostraColonne(NomeLayout)
                TabellaHardwareInterno.ScriviChiaveOrdineColonne(NomeLayout)
                MsgBox(My.Resources.Il_layout_specificato_è_stato_salvato, MsgBoxStyle.Information, My.Resources.Attenzione)
            End If

        End If

        Form01 = Nothing
    End Sub

    ''' <summary>
    ''' Handler attached at run time to each item of the apply submenu. The item's text selects the
    ''' layout, and after confirmation that layout becomes the grid's column setup.
    ''' </summary>
    Public Sub MenuLayoutApplica_Click(sender As System.Object, e As System.EventArgs)
        Dim ClickedItem As String

        ' The sender's text is read late-bound. It is the registry subkey name that
        ' CaricaSottomenuLayouts used as the item label.
        ClickedItem = sender.text
        If MsgBox(My.Resources.Confermi_l_applicazione_di_questo_layout_come_predefinito, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' Column visibility and then column order are loaded into the table object under the
            ' clicked name, before any grid rebuild.
            TabellaHardwareInterno.LeggiChiaveMostraColonne(ClickedItem)
            TabellaHardwareInterno.LeggiChiaveOrdineColonne(ClickedItem)

            ' The header is rebuilt from the loaded settings first, and only then are the rows
            ' reloaded asynchronously, so the data fills columns that already match the chosen
            ' layout.
            AggiungiTestataTabellaHardware()
            CaricaTabellaHardwareAsincrona()
        End If
    End Sub

    ''' <summary>
    ''' Handler attached at run time to each item of the delete submenu. After confirmation it
    ''' removes the layout whose name is the clicked item's text, and then rebuilds the submenus.
    ''' </summary>
    Public Sub MenuLayoutElimina_Click(sender As System.Object, e As System.EventArgs)
        Dim SubKeyLayout As RegistryKey
        Dim ClickedItem As String
        Dim Errore As Boolean

        Errore = False
        ClickedItem = sender.text
        If MsgBox(My.Resources.Confermi_l_eliminazione_di_questo_layout, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            ' The layouts parent key is opened writable because deleting a child key requires
            ' write access on its parent.
            SubKeyLayout = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\GarbeVo\Tabelle\TabellaHardware\Layouts", True)
            If SubKeyLayout Is Nothing = False Then

                Try
                    ' DeleteSubKeyTree removes the named layout together with any subkeys under
                    ' it, including both the visibility and the order entries.
                    SubKeyLayout.DeleteSubKeyTree(ClickedItem)
                Catch Ecc As Exception
                    ' A failed deletion shows the exception message and sets Errore. That
                    ' suppresses both the success message and the submenu refresh below.
                    Errore = True
                    MsgBox(Ecc.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try
                ' The parent key is closed whether or not the deletion threw.
                SubKeyLayout.Close()
            End If

            If Errore = False Then
                MsgBox(My.Resources.Il_layout_è_stato_correttamente_eliminato, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                ' The submenus are rebuilt immediately, so the deleted name disappears from both
                ' lists without waiting for the next menu opening.
                CaricaSottomenuLayouts()
            End If
        End If
    End Sub
    Public Sub MenuStripHardwareProprietà_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareProprietà.Click
        Dim PuntatoreOggettoHardware1 As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        ' With no row selected nothing happens. Only the first selected row is shown.
        If GrigliaDatiVB.SelectedRows.Count = 0 Then Exit Sub
        ' The row's Tag holds the hardware pointer, and only its hardware identifier is passed on
        ' to open the item.
        PuntatoreOggettoHardware1 = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        MostraOggettoHardware(PuntatoreOggettoHardware1.SIDHardware)
    End Sub

    ''' <summary>
    ''' Locates the first selected row's hardware in the asset tree. It first checks that the tree
    ''' has a root connection for this form's server and database, then looks up the item's position
    ''' and asks the tree to show it.
    ''' </summary>
    Private Sub MenuStripHardwareTrova_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuStripHardwareTrova.Click
        Dim TrovataConnessione As Boolean

        Dim OggettoRiga As DataGridViewRow, PuntatoreOggettoHardware1 As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        Dim NodoCorrente As TreeNode
        Dim SIDOrganizzazione As System.Guid, SIDOrganizzazioneGenitore As System.Guid, SIDOggettoGenitore As System.Guid, SIDTipologiaGenitore As System.Guid, SIDTipologia As System.Guid, SIDOggetto As System.Guid
        Dim ErrStr As String

        TrovataConnessione = False
        ErrStr = ""

        ' The first selected row is taken; its Tag supplies the organization and hardware
        ' identifiers used for the lookup.
        OggettoRiga = GrigliaDatiVB.SelectedRows(0)
        PuntatoreOggettoHardware1 = CType(OggettoRiga.Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)

        ' Reading the first root node throws when the tree has no nodes. Catching the exception
        ' turns that case into Nothing, which is reported as no connection further down.
        Try
            NodoCorrente = PuntatoreAsset_internal.Albero.Nodes(0)
        Catch ex As Exception
            NodoCorrente = Nothing
        End Try

        ' The structure panel is shown first if its toolbar button is unchecked, so the focus call
        ' and the later navigation land on a visible tree.
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        PuntatoreAsset_internal.Focus()
        If NodoCorrente Is Nothing Then
            MsgBox(My.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

        ' Every root node is scanned. The match compares server and database names with UCase, so
        ' "srv01" and "SRV01" count as the same connection. Each root node's Tag is read
        ' late-bound for those names.
        For Each NodoCorrente In PuntatoreAsset_internal.Albero.Nodes
            If UCase(NodoCorrente.Tag.NomeServer) = UCase(NomeServer_internal) And UCase(NodoCorrente.Tag.NomeDatabase) = UCase(NomeDataBase_internal) Then
                TrovataConnessione = True
            End If

        Next

        ' Navigation happens only when a matching connection exists; otherwise the message names
        ' the server and database that were searched for.
        If TrovataConnessione = True Then
            ' The wait cursor is set on the MDI parent window, so it covers the whole application
            ' while the position lookup runs.
            MdiParent.Cursor = Cursors.WaitCursor

            ' LeggiPosizioneOggettoHardware fills the parent and own organization, type and object
            ' identifiers through the arguments passed in. The tree is asked to show the item only
            ' when the lookup returns True.
            If ModuliComuni_internal.LeggiPosizioneOggettoHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, PuntatoreOggettoHardware1.SIDOrganizzazione, PuntatoreOggettoHardware1.SIDHardware, SIDOrganizzazioneGenitore, SIDTipologiaGenitore, SIDOggettoGenitore, SIDOrganizzazione, SIDTipologia, SIDOggetto, ErrStr) = True Then
                PuntatoreAsset_internal.MostraHardware(NomeServer_internal, NomeDataBase_internal, PuntatoreOggettoHardware1.SIDOrganizzazione, SIDOrganizzazioneGenitore, SIDTipologiaGenitore, SIDOggettoGenitore, SIDOrganizzazione, SIDTipologia, SIDOggetto, PuntatoreOggettoHardware1.SIDHardware)
            End If

            ' The default cursor is restored whether or not the position lookup succeeded.
            MdiParent.Cursor = Cursors.Default
        Else
            MsgBox(My.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & My.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & My.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Exports the first selected row's hardware object to XML. The row's organization and hardware
    ''' identifiers are passed, together with this form's server and database, to
    ''' SalvaOggettoHardwareXML.
    ''' </summary>
    Private Sub MenuStripHardwareSalvaOggetto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles MenuStripHardwareEsportaOggettoSalva.Click
        Dim PuntatoreOggettoHardware1 As LanleRix.StoredProcedures.PuntatoreOggettoHardware
        PuntatoreOggettoHardware1 = CType(GrigliaDatiVB.SelectedRows(0).Tag, LanleRix.StoredProcedures.PuntatoreOggettoHardware)
        ModuliComuni_internal.SalvaOggettoHardwareXML(NomeServer_internal, NomeDataBase_internal,
                                                      PuntatoreOggettoHardware1.SIDOrganizzazione, PuntatoreOggettoHardware1.SIDHardware)
    End Sub

End Class
