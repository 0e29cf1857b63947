' Edits the description, phone and e-mail of one Postazioni row in a modal dialog opened from a
' list window. ShowDialogConDati stores the connection settings, the row's keys and the list's
' grid, then reads the row. It shows the form only if the read found the row. Back and Forward
' move the grid selection and reload the form from the keys held in each grid row's Tag. OK and
' Apply write the edited texts through the SP wrapper and ask the list window to reread the
' selected row. A loading flag and a modified flag, shared by every handler, keep text set by code
' from counting as an edit and drive the unsaved-changes prompts.
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports System.Xml.Linq

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormModificaPostazione250
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True from construction until ShowDialogConDati has filled the text boxes, so the TextChanged
    ''' events raised by that filling are not treated as user edits.
    ''' </summary>
    Private SwFinestraInCaricamento As Boolean = True
    ''' <summary>
    ''' Result handed back by ShowDialogConDati; only a successful save in OK or Apply sets it, so
    ''' viewing and closing leaves it False.
    ''' </summary>
    Private ValoreRitorno As Boolean
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short

    ''' <summary>
    ''' Keys of the row on display. The area, site, building, floor and room keys are not shown on
    ''' the form, but they are read with the row so a save can pass them back unchanged.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private SIDArea As Guid
    Private SIDSito As Guid
    Private SIDBuilding As Guid
    Private SIDPiano As Guid
    Private SIDRoom As Guid
    Private SIDPostazione As Guid
    ''' <summary>
    ''' Last values read from or written to the database; after the user types, the text boxes can
    ''' differ from these.
    ''' </summary>
    Private DescrizionePostazione As String
    Private Telefono As String
    Private EMail As String

    ''' <summary>
    ''' Set by ModificaValori when the user edits a field, checked before closing or moving to
    ''' another row, and cleared after each load or successful save.
    ''' </summary>
    Private SwValoriModificati As Boolean = False

    Private VersioneDatabase As Version

    ''' <summary>
    ''' Grid of the list window. Its selected row is the one shown here, and each row's Tag holds a
    ''' PuntatoreOggettoPostazione carrying that row's keys.
    ''' </summary>
    Private GrigliaPostazioni As DataGridView
    ''' <summary>
    ''' Window that owns the grid; it is called back after a save so it can refresh the selected
    ''' row.
    ''' </summary>
    Private FinestraElencoPostazioni As FormElencoPostazioniEreditato250

    ''' <summary>
    ''' With unsaved edits, asks before closing, and answering No sets e.Cancel so the form stays
    ''' open. Without edits the close goes ahead unconditionally.
    ''' </summary>
    Private Sub FormModificaPostazione_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If SwValoriModificati = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = _
                        MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Used instead of ShowDialog: stores the settings, loads the requested row and shows the form
    ''' modally only if the load succeeded. The returned Boolean is ValoreRitorno, meaning whether
    ''' any save succeeded while the dialog was open, not whether the load worked. If the row is
    ''' missing or the connection fails, it returns after a message without showing the form.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, _
            ByVal Organizzazione As Guid, ByVal Postazione As Guid, _
            ByRef Griglia As DataGridView, ByRef FinestraElenco As FormElencoPostazioniEreditato250) As Boolean

        Dim ComandoSQL As SqlCommand
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing

        Dim soErrore As Boolean
        Dim stringaErrore As String = ""
        Dim StringaSQL As String = ""

        Dim Naviga As New SP(ConnTimeOut)
        Dim ValoreRitornato As Boolean = False

        ' Raised again so that filling the text boxes below does not mark the form as modified.
        SwFinestraInCaricamento = True

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione

        GrigliaPostazioni = Griglia
        FinestraElencoPostazioni = FinestraElenco

        ' SP builds the connection string from server and database. Open errors are caught and
        ' shown here instead of propagating to the caller.
        Connessione = New SqlConnection(Naviga.StringaConnessione(NomeServer, NomeDataBase))
        Try
            Connessione.Open()
        Catch ex As Exception
            soErrore = True
            stringaErrore = ex.Message
        End Try
        If Not soErrore Then
            StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
            StringaSQL = StringaSQL + "   DescrizionePostazione, Telefono, EMail"
            StringaSQL = StringaSQL + " from Postazioni"
            ' The two keys are passed as parameters, not concatenated into the SQL text. The pair
            ' identifies the row, and only the first row returned is read.
            StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL + "   and SIDPostazione = @SIDPostazione"
            ComandoSQL = New SqlCommand(StringaSQL, Connessione)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
            Try
                Reader = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                soErrore = True
                stringaErrore = ex.Message
            End Try
            If Not soErrore Then
                With Reader
                    If .HasRows Then
                        .Read()

                        ' Ordinals follow the SELECT list: 0 to 4 are the hidden keys, 5 to 7 the
                        ' three displayed texts, which are trimmed before they are shown.
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)
                        DescrizionePostazione = Trim(.GetString(5))
                        Telefono = Trim(.GetString(6))
                        EMail = Trim(.GetString(7))

                        TextBoxDescrizionePostazione.Text = DescrizionePostazione
                        TextBoxTelefono.Text = Telefono
                        TextBoxEMail.Text = EMail

                        ValoreRitornato = True
                    Else
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End If
                    .Close()
                End With
            Else
                MsgBox(stringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
            Connessione.Close()
        Else
            MsgBox(stringaErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        ' Loading is over, so from here on any text change counts as an edit.
        SwFinestraInCaricamento = False

        If ValoreRitornato Then
            ' Blocks until the form closes; OK or Apply may set ValoreRitorno in the meantime.
            Me.ShowDialog()
        End If

        Return ValoreRitorno

    End Function

    Private Sub FormProprietàPostazione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim IndiceDeiFocus As Integer

        GlobalizzaControlli()

        LabelDescrizionePostazione.BackColor = System.Drawing.SystemColors.Control
        LabelTelefono.BackColor = System.Drawing.SystemColors.Control
        LabelEMail.BackColor = System.Drawing.SystemColors.Control

        ' Tab order runs through the three text boxes and then the buttons. The description box
        ' gets 0, Help gets 3 and Apply ends at 10.
        IndiceDeiFocus = 0
        TextBoxDescrizionePostazione.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        TextBoxTelefono.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        TextBoxEMail.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1

        ButtonHelp.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonSalva.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonInviaA.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonIndietro.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonAvanti.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonOK.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonAnnulla.TabIndex = IndiceDeiFocus
        IndiceDeiFocus += 1
        ButtonApplica.TabIndex = IndiceDeiFocus

    End Sub

    ''' <summary>
    ''' Replaces the form, label and OK/Cancel/Apply captions with localized resource strings. The
    ''' Help, Save, Send and navigation buttons keep their designer text.
    ''' </summary>
    Sub GlobalizzaControlli()

        Me.Text = My.Resources.Proprietà_postazione

        LabelDescrizionePostazione.Text = My.Resources.Descrizione_postazione
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
        ButtonApplica.Text = My.Resources.Applica

    End Sub

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
    End Sub

    ''' <summary>
    ''' Opens the help file at this form's topic; both the file and the topic come from Help35.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim NumeroFinestraHelp As New Help35
        Dim Help As New ModuliComuni.ModuliComuni(30)
        Help.ShowHelp(Me, NumeroFinestraHelp.HelpFile, HelpNavigator.Topic, NumeroFinestraHelp.TPAssetSchedePostazioneProprietà)
    End Sub

    ''' <summary>
    ''' Moves to the previous grid row and shows it. Example: with index 3 selected, the selection
    ''' moves to row 2, that row's Tag supplies the keys, and the row is reread. At index 0 nothing
    ''' happens.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        Dim ComandoSQL As SqlCommand
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing

        Dim soErrore As Boolean
        Dim stringaErrore As String = ""
        Dim StringaSQL As String = ""

        Dim Naviga As New SP(ConnectionTimeOut)

        Dim IndiceRigaSelezionata As Integer
        Dim RigaCaricata As Boolean
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        ' The grid selection marks the row on display. This handler moves it by selecting the
        ' neighbour and deselecting the current row.
        IndiceRigaSelezionata = GrigliaPostazioni.SelectedRows(0).Index

        If IndiceRigaSelezionata > 0 Then
            ' Unsaved edits are dropped only after the user confirms. Answering No leaves the
            ' selection and the form untouched.
            If SwValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = _
                            MsgBoxResult.Yes Then
                    RigaCaricata = True

                    SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    RigaCaricata = False
                End If
            Else
                RigaCaricata = True
            End If

            If RigaCaricata = True Then
                ' The selection moves before the read, so that if the read fails
                ' RipristinaRigaSelezionata can put it back.
                GrigliaPostazioni.Rows(IndiceRigaSelezionata - 1).Selected = True
                GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = False

                PuntatoreOggettoPostazione = GrigliaPostazioni.Rows(IndiceRigaSelezionata - 1).Tag

                ' The stored keys are overwritten here. If the read fails, they are restored from
                ' the original row's Tag.
                SIDOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione
                SIDPostazione = PuntatoreOggettoPostazione.SIDPostazione

                Connessione = New SqlConnection(Naviga.StringaConnessione(NomeServer, NomeDataBase))
                Try
                    Connessione.Open()
                Catch ex As Exception
                    soErrore = True
                    stringaErrore = ex.Message
                End Try
                If Not soErrore Then
                    StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
                    StringaSQL = StringaSQL + "   DescrizionePostazione, Telefono, EMail"
                    StringaSQL = StringaSQL + " from Postazioni"
                    StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL + "   and SIDPostazione = @SIDPostazione"
                    ComandoSQL = New SqlCommand(StringaSQL, Connessione)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    Try
                        Reader = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        soErrore = True
                        stringaErrore = ex.Message
                    End Try
                    If Not soErrore Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                DescrizionePostazione = Trim(.GetString(5))
                                Telefono = Trim(.GetString(6))
                                EMail = Trim(.GetString(7))

                                ' The loading flag is False at this point, so these assignments
                                ' fire TextChanged and raise the modified flag. That flag is
                                ' cleared again after the read.
                                TextBoxDescrizionePostazione.Text = DescrizionePostazione
                                TextBoxTelefono.Text = Telefono
                                TextBoxEMail.Text = EMail

                                TextBoxDescrizionePostazione.Enabled = True
                                TextBoxTelefono.Enabled = True
                                TextBoxEMail.Enabled = True
                            Else
                                ' No row was found for these keys. Placeholders are shown and the
                                ' fields are disabled, so nothing can be typed for this row.
                                TextBoxDescrizionePostazione.Text = "---"
                                TextBoxTelefono.Text = "---"
                                TextBoxEMail.Text = "---"

                                TextBoxDescrizionePostazione.Enabled = False
                                TextBoxTelefono.Enabled = False
                                TextBoxEMail.Enabled = False
                            End If

                            ' Clears the modified state that the text assignments just raised
                            ' through TextChanged, so a freshly loaded row counts as unchanged.
                            SwValoriModificati = False
                            ButtonApplica.Enabled = False
                            .Close()
                        End With
                    Else
                        ' The read failed and the row fields were never assigned. The text boxes
                        ' and hidden keys therefore still belong to the old row, to which
                        ' selection and keys are returned.
                        RipristinaRigaSelezionata(IndiceRigaSelezionata, IndiceRigaSelezionata - 1, stringaErrore)
                    End If

                    Connessione.Close()
                Else
                    RipristinaRigaSelezionata(IndiceRigaSelezionata, IndiceRigaSelezionata - 1, stringaErrore)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Back handler toward the next row. Example with 5 rows (indices 0 to 4): index
    ''' 2 moves to 3, while at index 4 the test 4 &lt; 4 fails and nothing happens.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        Dim ComandoSQL As SqlCommand
        Dim Connessione As SqlConnection
        Dim Reader As SqlDataReader = Nothing

        Dim soErrore As Boolean
        Dim stringaErrore As String = ""
        Dim StringaSQL As String = ""

        Dim Naviga As New SP(ConnectionTimeOut)

        Dim IndiceRigaSelezionata As Integer
        Dim RigaCaricata As Boolean
        Dim PuntatoreOggettoPostazione As PuntatoreOggettoPostazione

        IndiceRigaSelezionata = GrigliaPostazioni.SelectedRows(0).Index

        If IndiceRigaSelezionata < GrigliaPostazioni.Rows.Count() - 1 Then
            If SwValoriModificati = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = _
                            MsgBoxResult.Yes Then
                    RigaCaricata = True

                    SwValoriModificati = False
                    ButtonApplica.Enabled = False
                Else
                    RigaCaricata = False
                End If
            Else
                RigaCaricata = True
            End If

            If RigaCaricata = True Then
                GrigliaPostazioni.Rows(IndiceRigaSelezionata + 1).Selected = True
                GrigliaPostazioni.Rows(IndiceRigaSelezionata).Selected = False

                PuntatoreOggettoPostazione = GrigliaPostazioni.Rows(IndiceRigaSelezionata + 1).Tag

                SIDOrganizzazione = PuntatoreOggettoPostazione.SIDOrganizzazione
                SIDPostazione = PuntatoreOggettoPostazione.SIDPostazione

                Connessione = New SqlConnection(Naviga.StringaConnessione(NomeServer, NomeDataBase))
                Try
                    Connessione.Open()
                Catch ex As Exception
                    soErrore = True
                    stringaErrore = ex.Message
                End Try
                If Not soErrore Then
                    StringaSQL = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom,"
                    StringaSQL = StringaSQL + "   DescrizionePostazione, Telefono, EMail"
                    StringaSQL = StringaSQL + " from Postazioni"
                    StringaSQL = StringaSQL + " where SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL = StringaSQL + "   and SIDPostazione = @SIDPostazione"
                    ComandoSQL = New SqlCommand(StringaSQL, Connessione)
                    ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    ComandoSQL.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)
                    Try
                        Reader = ComandoSQL.ExecuteReader()
                    Catch ex As Exception
                        soErrore = True
                        stringaErrore = ex.Message
                    End Try
                    If Not soErrore Then
                        With Reader
                            If .HasRows Then
                                .Read()

                                SIDArea = .GetGuid(0)
                                SIDSito = .GetGuid(1)
                                SIDBuilding = .GetGuid(2)
                                SIDPiano = .GetGuid(3)
                                SIDRoom = .GetGuid(4)
                                DescrizionePostazione = Trim(.GetString(5))
                                Telefono = Trim(.GetString(6))
                                EMail = Trim(.GetString(7))

                                TextBoxDescrizionePostazione.Text = DescrizionePostazione
                                TextBoxTelefono.Text = Telefono
                                TextBoxEMail.Text = EMail

                                TextBoxDescrizionePostazione.Enabled = True
                                TextBoxTelefono.Enabled = True
                                TextBoxEMail.Enabled = True
                            Else
                                TextBoxDescrizionePostazione.Text = "---"
                                TextBoxTelefono.Text = "---"
                                TextBoxEMail.Text = "---"

                                TextBoxDescrizionePostazione.Enabled = False
                                TextBoxTelefono.Enabled = False
                                TextBoxEMail.Enabled = False
                            End If

                            ' Filling the boxes above raised the modified flag through
                            ' TextChanged; resetting it here makes the newly shown row start
                            ' clean.
                            SwValoriModificati = False
                            ButtonApplica.Enabled = False
                            .Close()
                        End With
                    Else
                        RipristinaRigaSelezionata(IndiceRigaSelezionata, IndiceRigaSelezionata + 1, stringaErrore)
                    End If

                    Connessione.Close()
                Else
                    RipristinaRigaSelezionata(IndiceRigaSelezionata, IndiceRigaSelezionata + 1, stringaErrore)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of the three text boxes reports edits through ModificaValori. The check skips changes
    ''' made while the dialog is loading.
    ''' </summary>
    Private Sub TextBoxDescrizionePostazione_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDescrizionePostazione.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxTelefono_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    Private Sub TextBoxEMail_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        If Not SwFinestraInCaricamento Then
            ModificaValori()
        End If
    End Sub

    ''' <summary>
    ''' Saves and closes. The row's keys and the three edited texts go to SPPostazioneCreaOModifica.
    ''' Every other argument is fixed to an empty string, False, Nothing, GUID_NULLO or DATA_DUMMY,
    ''' with an empty CustomValues element.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim CustomValues As System.Xml.Linq.XElement = New XElement("CustomValues")

        Dim NaviGa As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        ' The e-mail is lowercased but not trimmed, while the description and phone are trimmed.
        EMail = LCase(TextBoxEMail.Text)

        NaviGa.SPPostazioneCreaOModifica(NomeServer, NomeDataBase,
                    False,
                    SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                    False, False, GUID_NULLO,
                    "", "",
                    DescrizionePostazione, "",
                    False, "", Nothing, Telefono, "", "", "", "", "",
                    EMail, "", "",
                    GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False,
                    GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, "",
                    GUID_NULLO, "", GUID_NULLO, "", "", DATA_DUMMY, CustomValues)
        If Not NaviGa.ErroreProcedura Then
            ValoreRitorno = True

            ' Cleared before Me.Close so the Closing handler does not ask about discarding edits
            ' that were just saved.
            SwValoriModificati = False

            ' Tells the list window to reread the grid row this form is showing, so the list
            ' reflects the saved texts.
            FinestraElencoPostazioni.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)

            Me.Close()
        Else
            ' On failure the form stays open with the edits and the modified flag intact, so the
            ' user can try again.
            MsgBox(NaviGa.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Same save as OK, but the form stays open. Apply is disabled until the next edit enables it
    ''' again through ModificaValori.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        Dim CustomValues As System.Xml.Linq.XElement = New XElement("CustomValues")

        Dim NaviGa As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        DescrizionePostazione = Trim(TextBoxDescrizionePostazione.Text)
        Telefono = Trim(TextBoxTelefono.Text)
        EMail = LCase(TextBoxEMail.Text)

        NaviGa.SPPostazioneCreaOModifica(NomeServer, NomeDataBase,
                    False,
                    SIDOrganizzazione, SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom, SIDPostazione,
                    False, False, GUID_NULLO,
                    "", "",
                    DescrizionePostazione, "",
                    False, "", Nothing, Telefono, "", "", "", "", "",
                    EMail, "", "",
                    GUID_NULLO, GUID_NULLO, GUID_NULLO, False, False,
                    GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, GUID_NULLO, "",
                    GUID_NULLO, "", GUID_NULLO, "", "", DATA_DUMMY, CustomValues)
        If Not NaviGa.ErroreProcedura Then
            ValoreRitorno = True

            SwValoriModificati = False

            FinestraElencoPostazioni.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)

            ButtonApplica.Enabled = False
        Else
            MsgBox(NaviGa.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Marks the form as edited and enables Apply. The repeated loading check keeps calls made
    ''' during loading from having any effect.
    ''' </summary>
    Sub ModificaValori()
        If Not SwFinestraInCaricamento Then
            SwValoriModificati = True
            ButtonApplica.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Shows the read error and puts the selection and keys back on the row still displayed.
    ''' </summary>
    Private Sub RipristinaRigaSelezionata(ByVal IndiceRiga As Integer, ByVal IndiceRigaNuova As Integer, ByVal Messaggio As String)
        Dim Puntatore As PuntatoreOggettoPostazione

        MsgBox(Messaggio, MsgBoxStyle.Critical, My.Resources.Attenzione)

        ' IndiceRiga is the row that was on display before the move, and IndiceRigaNuova is the
        ' neighbour already selected for it, so the selection swaps back.
        GrigliaPostazioni.Rows(IndiceRiga).Selected = True
        GrigliaPostazioni.Rows(IndiceRigaNuova).Selected = False

        ' The keys had been overwritten with the neighbour's. Rereading them from the original
        ' row's Tag makes a later save target the row still shown.
        Puntatore = GrigliaPostazioni.Rows(IndiceRiga).Tag
        SIDOrganizzazione = Puntatore.SIDOrganizzazione
        SIDPostazione = Puntatore.SIDPostazione
    End Sub

    ''' <summary>
    ''' Only the server, database and the stored keys are passed to SalvaOggettoPostazioneXML, so
    ''' unsaved text-box content is not part of the call.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        Dim ModuloComune As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim PathSalvataggio As String

        PathSalvataggio = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

        ModuloComune.SalvaOggettoPostazioneXML(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione)
    End Sub

    ''' <summary>
    ''' Builds an XML file for the current row and opens a new Outlook mail draft with that file
    ''' attached, through late-bound COM automation.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click
        Const olMailItem = 0

        Dim ModuloComune As New ModuliComuni.ModuliComuni(ConnectionTimeOut)

        Dim OutlookAppliczione As Object
        Dim OutlookMessaggio As Object
        Dim OutlookVersione As Short

        Dim PercorsoFileOutlookMessaggio As String = ""

        ' When running with administrator privileges, Outlook is not started; only a warning is
        ' shown.
        If ModuloComune.IsAdministrator Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
        Else
            ' The file and the mail subject use DescrizionePostazione, the last loaded or saved
            ' value, not unsaved text in the box.
            PercorsoFileOutlookMessaggio = ModuloComune.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer, NomeDataBase, SIDOrganizzazione, SIDPostazione, DescrizionePostazione)

            Try
                ' Calls are late-bound, so any failure from here on, including Outlook being
                ' unavailable, lands in the Catch and is shown with the system's message.
                OutlookAppliczione = CreateObject("Outlook.application")
                OutlookVersione = CShort(Val(OutlookAppliczione.GetNameSpace("MAPI").Application.Version))
                ' olMailItem, declared above as 0, is the item type passed to createitem for the
                ' new message.
                OutlookMessaggio = OutlookAppliczione.createitem(olMailItem)
                OutlookMessaggio.Subject = My.Resources.Invio_postazione & ": " & DescrizionePostazione
                OutlookMessaggio.Attachments.Add(PercorsoFileOutlookMessaggio, 1)
                ' Display opens the draft for the user; the code itself sends nothing.
                OutlookMessaggio.Display()
            Catch ex As Exception
                MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

        End If
    End Sub

End Class
