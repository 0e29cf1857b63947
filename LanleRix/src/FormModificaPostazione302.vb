' Shows and edits the properties of one workstation row from the Postazioni table through the
' embedded control OggettoProprietàPostazione302. The caller enters through ShowDialogConDati,
' which initializes once, reads the area, site, building, floor and room keys for the given
' organization and workstation, loads them into the embedded control and opens the form modally.
' Avanti and Indietro move the selection in the caller's grid by one row and reload the same way,
' taking the new keys from that row's Tag. OK and Applica write the edited values through
' SPPostazioneCreaOModifica and ask the caller's list window to re-read the selected row. The
' embedded control's SwValoriModificati flag is kept in step with ButtonApplica.Enabled by its two
' events, and it decides whether closing or moving to another row first asks for confirmation.
Imports LanleRix.Struttura.FunzioniUtility
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.ModuliComuni.ModuliComuni.Funzioni_gestione_internazionalizzazione
Imports LanleRix.ModuliComuni.ModuliComuni.Funzioni_varie
Imports LanleRix.ModuliComuni.Costanti
Imports LanleRix.Registry.ChiaviRegistro
Imports LanleRix.StoredProcedures.ConfigurazioneLanleRix
Imports LanleRix.StoredProcedures.PuntatoreOggettoPostazione
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Xml.Linq

Public Class FormModificaPostazione302

    ''' <summary>
    ''' Result handed back by ShowDialogConDati; it becomes True after any successful save by OK or
    ''' Applica and nothing in this form sets it back, so a later close with Annulla still returns
    ''' True.
    ''' </summary>
    Dim ValoreRitorno As Boolean = False

    ''' <summary>
    ''' Guard that lets the body of InizializzaControllo run once per form instance; later calls
    ''' with a different server or database leave the stored values unchanged.
    ''' </summary>
    Dim SwControlloInizializzato_internal As Boolean = False
    ''' <summary>
    ''' Date formats copied from the registry defaults during initialization.
    ''' </summary>
    Dim FormatoDataOraLunga_internal As String
    Dim FormatoDataLunga_internal As String
    Dim FormatoDataOraBreve_internal As String
    Dim FormatoDataBreve_internal As String

    ''' <summary>
    ''' Connection parameters captured at initialization; every handler that runs after the first
    ''' load builds its connections and save calls from these fields.
    ''' </summary>
    Dim NomeServer_internal As String
    Dim NomeDataBase_internal As String
    Dim ConnectionTimeOut_internal As Int16
    Dim VersioneDataBase_internal As Version

    Dim ConfigurazioneLanleRix_internal As New LanleRix.StoredProcedures.ConfigurazioneLanleRix
    Dim ChiaviRegistro_internal As LanleRix.Registry.ChiaviRegistro
    ''' <summary>
    ''' Stored procedure wrapper built with the connection timeout; it supplies connection strings
    ''' and the save procedure, and after a save its ErroreProcedura and DescrizioneErrore report
    ''' the outcome instead of an exception.
    ''' </summary>
    Dim LogiXSP_internal As LanleRix.StoredProcedures.SP

    ''' <summary>
    ''' Keys of the workstation being shown. SIDOrganizzazione and SIDPostazione come from the
    ''' caller or from the grid row being moved to; the five location keys in between are read back
    ''' from the matching Postazioni row and passed to CaricaDati.
    ''' </summary>
    Dim SIDOrganizzazione As Guid
    Dim SIDArea As Guid
    Dim SIDSito As Guid
    Dim SIDBuilding As Guid
    Dim SIDPiano As Guid
    Dim SIDRoom As Guid
    Dim SIDPostazione As Guid
    ''' <summary>
    ''' Grid owned by the caller; navigation reads SelectedRows(0) to find the current row and
    ''' expects each row's Tag to hold a PuntatoreOggettoPostazione.
    ''' </summary>
    Dim GrigliaPostazioni As DataGridView

    ''' <summary>
    ''' Caller's list window, asked through LeggiRigaTabellaPostazioni to refresh the selected grid
    ''' row after a save.
    ''' </summary>
    Dim FinestraElencoPostazioni302 As FormElencoPostazioniEreditato302

    ''' <summary>
    ''' Structure tree used by ButtonTrova to find the matching connection and show this workstation
    ''' in it.
    ''' </summary>
    Dim PuntatoreAsset As LanleRix.Struttura.Asset

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Creates the registry and stored procedure helpers, stores the connection parameters, queries
    ''' the database version and reads the default date formats. Because of the guard flag, only the
    ''' first call has any effect.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16)

        If SwControlloInizializzato_internal = False Then

            SwControlloInizializzato_internal = True

            'instanzio il pacchetto delle stored procedure
            ChiaviRegistro_internal = New LanleRix.Registry.ChiaviRegistro
            ' The timeout passed here applies to the commands the wrapper runs, including the
            ' version query just below.
            LogiXSP_internal = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            NomeServer_internal = NomeServer
            NomeDataBase_internal = NomeDatabase
            ConnectionTimeOut_internal = ConnectionTimeOut

            ' Contacts the server as part of initialization, so this call can already fail or
            ' block before any form is shown.
            VersioneDataBase_internal = LogiXSP_internal.VersioneRidottaDatabase(NomeServer_internal, NomeDataBase_internal)

            FormatoDataOraLunga_internal = ChiaviRegistro_internal.Default_FormatoDataOraLunga
            FormatoDataLunga_internal = ChiaviRegistro_internal.Default_FormatoDataLunga
            FormatoDataOraBreve_internal = ChiaviRegistro_internal.Default_FormatoDataOraBreve
            FormatoDataBreve_internal = ChiaviRegistro_internal.Default_FormatoDataBreve

        End If

    End Sub

    ''' <summary>
    ''' Returns False without showing the form when the connection fails, the query fails or no row
    ''' matches the two keys; otherwise it blocks in ShowDialog and returns ValoreRitorno once the
    ''' form closes. The ByRef arguments are only stored in fields and are never reassigned.
    ''' </summary>
    Friend Function ShowDialogConDati(ByVal NomeServer As String, _
                             ByVal NomeDataBase As String, _
                             ByVal ConnectionTimeOut As Int16, _
                             ByVal Organizzazione As Guid, _
                             ByVal Postazione As Guid, _
                             ByRef Griglia As DataGridView, _
                             ByRef PuntaAsset As LanleRix.Struttura.Asset, _
                             ByRef FinestraChiamante As FormElencoPostazioniEreditato302) As Boolean

        Dim ChiavePresente As Boolean = False

        ' Must run first, because LogiXSP_internal is created here and is needed to build the
        ' connection string below.
        InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)

        SIDOrganizzazione = Organizzazione
        SIDPostazione = Postazione

        GrigliaPostazioni = Griglia

        PuntatoreAsset = PuntaAsset

        ' Kept so that OK and Applica can refresh the caller's row after a save.
        FinestraElencoPostazioni302 = FinestraChiamante

        'apro la connessione al database e la imposto a nothing non appena ho finito con il database
        'in questo modo upcasto al tipo SqlConnection l'oggetto ritornato da StringaConnessione()
        Dim Connessione_DB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer, NomeDataBase))
        ' ErroreTrovato carries a failure from one step to the next, so the query runs only when
        ' the open succeeded, and exactly one message box reports whichever step failed.
        Dim ErroreTrovato As Boolean = False
        Dim DescrizioneErrore As String = ""
        Try
            Connessione_DB.Open()
        Catch ex As Exception
            ErroreTrovato = True
            DescrizioneErrore = ex.Message
        End Try
        If ErroreTrovato = False Then

            Dim Sql As String = ""

            'determino i SID che mi servono per avvalorare i campi
            Sql = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
            Sql = Sql & " from Postazioni"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDPostazione = @SIDPostazione"
            ' Parameterized query; the organization and workstation keys together select the row.
            Dim Comando As New SqlCommand(Sql, Connessione_DB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

            'eseguo la query
            Dim Lettore As SqlDataReader = Nothing
            Try
                Lettore = Comando.ExecuteReader
            Catch ex As Exception
                ErroreTrovato = True
                DescrizioneErrore = ex.Message
            End Try
            If ErroreTrovato = False Then

                'mi riposiziono sul primo record
                With Lettore
                    ' Only the first matching row is read. GetGuid requires each of the five
                    ' columns to hold a non-null uniqueidentifier, or it throws.
                    If .HasRows Then
                        .Read()
                        SIDArea = .GetGuid(0)
                        SIDSito = .GetGuid(1)
                        SIDBuilding = .GetGuid(2)
                        SIDPiano = .GetGuid(3)
                        SIDRoom = .GetGuid(4)

                        ' This is the only place ChiavePresente becomes True, so the form opens
                        ' only when the workstation row exists.
                        ChiavePresente = True

                    Else
                        ' With no matching row, the user sees this message, the form is never
                        ' shown and the function returns False.
                        MsgBox(My.Resources.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                    End If

                    'chiudo il data reader
                    .Close()
                    Lettore = Nothing

                End With

            Else

                ' A query failure is reported here; ChiavePresente stays False, so the form does
                ' not open.
                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            End If

            'chiudo la connessione
            Connessione_DB.Close()

        Else

            ' A failure to open the connection takes this branch, and the form is not shown.
            MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If

        If ChiavePresente Then

            ' The data must be loaded before CaricaControlli fills the controls. Unlike the
            ' navigation handlers, this first load does not call CaricaAssistiti or
            ' CaricaAssistenti.
            OggettoProprietàPostazione302.CaricaDati(NomeServer, _
                                          NomeDataBase, _
                                          ConnectionTimeOut, _
                                          SIDOrganizzazione, _
                                          SIDArea, _
                                          SIDSito, _
                                          SIDBuilding, _
                                          SIDPiano, _
                                          SIDRoom, _
                                          SIDPostazione)

            OggettoProprietàPostazione302.CaricaControlli()


            ' Built after CaricaDati, so the description comes from the record that was just
            ' loaded.
            Text = My.Resources.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

            'lancio l'interfaccia utente
            ShowDialog()

        End If

        ' ShowDialog has returned by this point, so the value reflects any save made while the
        ' form was open.
        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Localizes the captions, then numbers the tab stops 0 through 8 in this order: embedded
    ''' control, Help, Salva, InviaA, Trova, Indietro, Avanti, OK, Annulla. ButtonApplica is not
    ''' given a tab index here.
    ''' </summary>
    Private Sub FormProprietàPostazione302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Running counter; each control takes the current value and the counter then moves up by
        ' one.
        Dim Tab As Integer = 0

        'lancio l'evento per globalizzare il form
        GlobalizzaControlli()

        OggettoProprietàPostazione302.TabIndex = Tab
        Tab += 1

        ButtonHelp.TabIndex = Tab
        Tab += 1

        ButtonSalva.TabIndex = Tab
        Tab += 1

        ButtonInviaA.TabIndex = Tab
        Tab += 1

        ButtonTrova.TabIndex = Tab
        Tab += 1

        ButtonIndietro.TabIndex = Tab
        Tab += 1

        ButtonAvanti.TabIndex = Tab
        Tab += 1

        ButtonOK.TabIndex = Tab
        Tab += 1

        ButtonAnnulla.TabIndex = Tab

        ' Puts the focus on the embedded control as a whole. The Shown handler later places it on
        ' the control's own first field once the form is visible.
        OggettoProprietàPostazione302.Focus()

    End Sub

    Private Sub FormSchedaPostazione302_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        OggettoProprietàPostazione302.SetFocusIniziale()

    End Sub

    ''' <summary>
    ''' Public, so the captions can be reapplied from resources outside of Load.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Text = My.Resources.Resources.Proprietà_postazione

        ButtonOK.Text = My.Resources.Resources.OK

        ButtonAnnulla.Text = My.Resources.Resources.Annulla

        ButtonApplica.Text = My.Resources.Resources.Applica

    End Sub

    ''' <summary>
    ''' Covers every way of closing the form, including Annulla, the window's close box and the
    ''' Me.Close in OK. When there are unsaved edits, answering No cancels the close and keeps the
    ''' form open with the edits intact.
    ''' </summary>
    Private Sub FormProprietàPostazione31_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' OK clears this flag before closing, so a successful save closes without a prompt.
        If OggettoProprietàPostazione302.SwValoriModificati Then

            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                     MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If

        Else

            e.Cancel = False

        End If

    End Sub

    ''' <summary>
    ''' Opens the help topic for workstation properties, taking the help file and the topic from a
    ''' Help35 instance.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim HD30 As New LanleRix.StoredProcedures.Help35

        Dim ModuloHelp As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuloHelp.ShowHelp(Me, HD30.HelpFile, CStr(&H80000001), HD30.TPAssetSchedePostazioneProprietà)

    End Sub

    ''' <summary>
    ''' Exports the workstation through SalvaOggettoPostazioneXML, using the keys held by the
    ''' embedded control rather than this form's SID fields.
    ''' </summary>
    Private Sub ButtonSalva_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'salvo l'oggetto
        MC.SalvaOggettoPostazioneXML(NomeServer_internal, NomeDataBase_internal, OggettoProprietàPostazione302.SIDOrganizzazione, OggettoProprietàPostazione302.SIDPostazione)

    End Sub

    ''' <summary>
    ''' Saves the workstation to a file and opens a new Outlook mail with that file attached. The
    ''' Outlook object model is reached through late-bound COM, which is why the variables are
    ''' declared As Object.
    ''' </summary>
    Private Sub ButtonInviaA_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonInviaA.Click

        'gestisco la connessione a mezzo posta Elettronica
        Dim MC As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)
        Dim Posta_Elettronica As Object
        Dim Messaggio As Object, Ris As Object
        Dim NomeFileAllegato As String = ""

        ' Checked before the file is written, so running with administrative rights stops here
        ' without creating an attachment.
        If MC.IsAdministrator Then

            MsgBox(My.Resources.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Resources.Attenzione)
            Exit Sub

        End If

        'salvo l'oggetto
        NomeFileAllegato = MC.SalvaOggettoPostazioneXMLPerAllegatoMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione, SIDPostazione, OggettoProprietàPostazione302.DescrizionePostazione)

        'ora posso aprire il client di posta
        Try

            'Aggancio Outlook.
            Posta_Elettronica = CreateObject("Outlook.application")

            Dim OutlookVersion As Short = Val(Posta_Elettronica.GetNameSpace("MAPI").Application.Version)

            ' The new item gets a subject and the attachment and is then shown with Display; the
            ' user sends it, and the code never sends anything itself.
            Messaggio = Posta_Elettronica.createitem(0)

            'Assegno l’oggetto del messaggio.  
            Messaggio.Subject = My.Resources.Resources.Invio_postazione + ": " & OggettoProprietàPostazione302.DescrizionePostazione

            'Assegno l’allegato del messaggio.  
            Messaggio.Attachments.Add(NomeFileAllegato, 1)

            'Lancio il tutto
            Messaggio.Display()

        Catch ex As Exception

            ' Any failure in the COM calls above, including when Outlook cannot be created, ends
            ' up here with the system's message appended.
            MsgBox(My.Resources.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the structure pane and focuses it, then looks among the tree's root nodes for one
    ''' whose server and database match this form's connection, and if one is found asks the tree to
    ''' select this workstation.
    ''' </summary>
    Private Sub ButtonTrova_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonTrova.Click

        'definisco il default treenode che poi andrò ad espandere se presente
        Dim CurrentNode As TreeNode

        Dim TrovatoDefaultNode As Boolean = False

        ' Nodes(0) throws when the tree has no root nodes; that case is turned into Nothing and
        ' reported as having no connection.
        Try
            CurrentNode = PuntatoreAsset.Albero.Nodes(0)
        Catch ex As Exception
            CurrentNode = Nothing
        End Try

        'mi assicuro che la barra della struttura sia visibile 
        If FinestraMDIMain_global.ToolStripButtonStruttura.Checked = False Then
            FinestraMDIMain_global.MostraStrutturaRichiestaDaFinestraMDIClient()
        End If

        'faccio in modo che il focus sia sulla struttura
        PuntatoreAsset.Focus()

        'controllo se esistono soluzioni
        If CurrentNode Is Nothing Then

            MsgBox(My.Resources.Resources.Nessuna_connessione_presente, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

            'esco
            Exit Sub

        Else

            'comincio iterando la ricerca
            For Each CurrentNode In PuntatoreAsset.Albero.Nodes

                ' Tag is accessed late-bound, so every root node's Tag must expose NomeServer and
                ' NomeDataBase. UCase makes the comparison case-insensitive, so "srv01" matches
                ' "SRV01". The loop does not stop at the first match; any single match is enough
                ' to set the flag.
                If UCase(CurrentNode.Tag.NomeServer) = UCase(NomeServer_internal) And _
                   UCase(CurrentNode.Tag.NomeDataBase) = UCase(NomeDataBase_internal) Then
                    TrovatoDefaultNode = True
                End If

            Next

        End If

        If TrovatoDefaultNode Then

            'mi posiziono sul nodo richiesto
            With OggettoProprietàPostazione302

                ' Passes the full key chain held by the embedded control, so the tree can descend
                ' from the organization down to the workstation.
                PuntatoreAsset.MostraPostazione(NomeServer_internal, _
                                       NomeDataBase_internal, _
                                       .SIDOrganizzazione, _
                                       .SIDArea, _
                                       .SIDSito, _
                                       .SIDBuilding, _
                                       .SIDPiano, _
                                       .SIDRoom, _
                                       .SIDPostazione)

            End With

        Else

            ' Names both the server and the database in brackets, so the user can see which
            ' connection is missing from the tree.
            MsgBox(My.Resources.Resources.Nessuna_connessione_al_server & " [" & NomeServer_internal & "] " & _
                   My.Resources.Resources.e_al_database & " [" & NomeDataBase_internal & "] " & _
                   My.Resources.Resources.è_stata_trovata_Impossibile_completare_l_operazione, MsgBoxStyle.Critical, _
                   My.Resources.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Goes through the Closing handler, which asks for confirmation first if there are unsaved
    ''' edits.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Moves to the next grid row and reloads the form with that workstation. At least one row must
    ''' be selected, since SelectedRows(0) is read without a check.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click

        Dim AvantiOK As Boolean

        ' With 5 rows the indices run from 0 to 4. On row 4 the test below (4 >= 4) exits without
        ' doing anything; on row 3 the form moves to row 4.
        Dim NumeroRiga As Integer = GrigliaPostazioni.SelectedRows(0).Index

        Dim SwValoriLetti As Boolean = False

        'controllo di essere su una riga prima dell'ultima presente
        If NumeroRiga >= GrigliaPostazioni.Rows.Count - 1 Then Exit Sub

        'cerco le informazioni(?) se sono stati modificati dati

        If OggettoProprietàPostazione302.SwValoriModificati Then

            ' Answering Yes throws the edits away: the dirty flag is cleared and Applica is
            ' disabled before the next record is loaded. Answering No leaves the selection and the
            ' form unchanged.
            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                     MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then

                AvantiOK = True

                OggettoProprietàPostazione302.SwValoriModificati = False
                ButtonApplica.Enabled = False

            Else

                AvantiOK = False

            End If

        Else

            AvantiOK = True

        End If

        If AvantiOK Then

            ' The selection moves before the data is read. If the read fails, the block at the end
            ' puts the selection back.
            GrigliaPostazioni.Rows(NumeroRiga + 1).Selected = True
            GrigliaPostazioni.Rows(NumeroRiga).Selected = False

            'leggo attributi
            Dim Postaz As LanleRix.StoredProcedures.PuntatoreOggettoPostazione = GrigliaPostazioni.Rows(NumeroRiga + 1).Tag

            ' The form's keys switch to the target row before the query runs. On a failure they
            ' are restored from the embedded control, which still holds the record shown before.
            Me.SIDOrganizzazione = Postaz.SIDOrganizzazione
            Me.SIDPostazione = Postaz.SIDPostazione

            'apro la connessione al database e la imposto a nothing non appena ho finito con il database
            'in questo modo upcasto al tipo SqlConnection l'oggetto ritornato da StringaConnessione()
            Dim Connessione_DB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim ErroreTrovato As Boolean = False
            ' Has no initial value; it is read only when ErroreTrovato is True, and every path
            ' that sets ErroreTrovato to True also assigns it.
            Dim DescrizioneErrore As String
            Try
                Connessione_DB.Open()
            Catch ex As Exception
                ErroreTrovato = True
                DescrizioneErrore = ex.Message
            End Try
            If ErroreTrovato = False Then

                Dim Sql As String = ""

                'determino i SID che mi servono per avvalorare i campi
                Sql = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                Sql = Sql & " from Postazioni"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDPostazione = @SIDPostazione"
                Dim Comando As New SqlCommand(Sql, Connessione_DB)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                'eseguo la query
                Dim Lettore As SqlDataReader = Nothing
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreTrovato = False Then

                    'mi riposiziono sul primo record
                    With Lettore
                        ' When no row matches, SwValoriLetti stays False: nothing is reloaded, no
                        ' message is shown, and the grid stays on the new row while the form keeps
                        ' showing the old record.
                        If .HasRows Then
                            .Read()
                            SIDArea = .GetGuid(0)
                            SIDSito = .GetGuid(1)
                            SIDBuilding = .GetGuid(2)
                            SIDPiano = .GetGuid(3)
                            SIDRoom = .GetGuid(4)

                            SwValoriLetti = True
                        End If

                        'i valori non sono stati modificati e quindi comunico tale fatto
                        OggettoProprietàPostazione302.SwValoriModificati = False
                        ' The flag reset and disabling of Applica happen whether or not a row was
                        ' found.
                        ButtonApplica.Enabled = False

                        'chiudo il data reader
                        .Close()
                        Lettore = Nothing

                    End With

                End If

                'chiudo la connessione
                Connessione_DB.Close()

            End If

            ' Loads the record, then its assisted users and support staff, and only then fills the
            ' controls, which depend on all three.
            If SwValoriLetti Then

                OggettoProprietàPostazione302.CaricaDati(NomeServer_internal, _
                              NomeDataBase_internal, _
                              ConnectionTimeOut_internal, _
                              SIDOrganizzazione, _
                              SIDArea, _
                              SIDSito, _
                              SIDBuilding, _
                              SIDPiano, _
                              SIDRoom, _
                              SIDPostazione)

                OggettoProprietàPostazione302.CaricaAssistiti()

                OggettoProprietàPostazione302.CaricaAssistenti()

                OggettoProprietàPostazione302.CaricaControlli()

                Text = My.Resources.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

            End If

            ' Restores the previous row's selection and sets the form keys back to what the
            ' embedded control still shows, so the grid and the form agree again.
            If ErroreTrovato Then

                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                'ripristino la selezione e le chiavi del record visualizzato
                GrigliaPostazioni.Rows(NumeroRiga).Selected = True
                GrigliaPostazioni.Rows(NumeroRiga + 1).Selected = False

                Me.SIDOrganizzazione = OggettoProprietàPostazione302.SIDOrganizzazione
                Me.SIDPostazione = OggettoProprietàPostazione302.SIDPostazione

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors ButtonAvanti, moving one row up instead of down, with the same confirmation, reload
    ''' and restore-on-error steps.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click

        Dim IndietroOK As Boolean

        ' On row 0 the check below exits. From row 2 the form moves to row 1.
        Dim NumeroRiga As Integer = GrigliaPostazioni.SelectedRows(0).Index

        Dim SwValoriLetti As Boolean = False

        'controllo di non essere sulla prima riga
        If NumeroRiga <= 0 Then Exit Sub

        'cerco le informazioni(?) se sono stati modificati dati

        If OggettoProprietàPostazione302.SwValoriModificati Then

            If MsgBox(My.Resources.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                     MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Resources.Attenzione) = MsgBoxResult.Yes Then

                IndietroOK = True

                OggettoProprietàPostazione302.SwValoriModificati = False
                ButtonApplica.Enabled = False

            Else

                IndietroOK = False

            End If

        Else

            IndietroOK = True

        End If

        If IndietroOK Then

            ' As in ButtonAvanti, the selection moves first and is put back if the read fails.
            GrigliaPostazioni.Rows(NumeroRiga - 1).Selected = True
            GrigliaPostazioni.Rows(NumeroRiga).Selected = False

            'leggo attributi
            Dim Postaz As LanleRix.StoredProcedures.PuntatoreOggettoPostazione = GrigliaPostazioni.Rows(NumeroRiga - 1).Tag

            Me.SIDOrganizzazione = Postaz.SIDOrganizzazione
            Me.SIDPostazione = Postaz.SIDPostazione

            'apro la connessione al database e la imposto a nothing non appena ho finito con il database
            'in questo modo upcasto al tipo SqlConnection l'oggetto ritornato da StringaConnessione()
            Dim Connessione_DB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Dim ErroreTrovato As Boolean = False
            Dim DescrizioneErrore As String = ""
            Try
                Connessione_DB.Open()
            Catch ex As Exception
                ErroreTrovato = True
                DescrizioneErrore = ex.Message
            End Try
            If ErroreTrovato = False Then

                Dim Sql As String = ""

                'determino i SID che mi servono per avvalorare i campi
                Sql = "Select SIDArea, SIDSito, SIDBuilding, SIDPiano, SIDRoom"
                Sql = Sql & " from Postazioni"
                Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & "   and SIDPostazione = @SIDPostazione"
                Dim Comando As New SqlCommand(Sql, Connessione_DB)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDPostazione", SIDPostazione)

                'eseguo la query
                Dim Lettore As SqlDataReader = Nothing
                Try
                    Lettore = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreTrovato = False Then

                    'mi riposiziono sul primo record
                    With Lettore
                        ' A missing row leaves SwValoriLetti False, so nothing is reloaded and no
                        ' message is shown.
                        If .HasRows Then

                            .Read()
                            SIDArea = .GetGuid(0)
                            SIDSito = .GetGuid(1)
                            SIDBuilding = .GetGuid(2)
                            SIDPiano = .GetGuid(3)
                            SIDRoom = .GetGuid(4)

                            SwValoriLetti = True

                        End If

                        'i valori non sono stati modificati e quindi comunico tale fatto
                        OggettoProprietàPostazione302.SwValoriModificati = False
                        ButtonApplica.Enabled = False

                        'chiudo il data reader
                        .Close()
                        Lettore = Nothing

                    End With

                End If

                'chiudo la connessione
                Connessione_DB.Close()

            End If

            ' Same loading order as in ButtonAvanti: record, assisted users, support staff, then
            ' controls.
            If SwValoriLetti Then

                OggettoProprietàPostazione302.CaricaDati(NomeServer_internal, _
                              NomeDataBase_internal, _
                              ConnectionTimeOut_internal, _
                              SIDOrganizzazione, _
                              SIDArea, _
                              SIDSito, _
                              SIDBuilding, _
                              SIDPiano, _
                              SIDRoom, _
                              SIDPostazione)

                OggettoProprietàPostazione302.CaricaAssistiti()

                OggettoProprietàPostazione302.CaricaAssistenti()

                OggettoProprietàPostazione302.CaricaControlli()

                Text = My.Resources.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

            End If

            ' Puts back the selection on the original row and the form keys it was showing.
            If ErroreTrovato Then

                MsgBox(DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

                'ripristino la selezione e le chiavi del record visualizzato
                GrigliaPostazioni.Rows(NumeroRiga).Selected = True
                GrigliaPostazioni.Rows(NumeroRiga - 1).Selected = False

                Me.SIDOrganizzazione = OggettoProprietàPostazione302.SIDOrganizzazione
                Me.SIDPostazione = OggettoProprietàPostazione302.SIDPostazione

            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves every value from the embedded control through SPPostazioneCreaOModifica, passing fixed
    ''' constants such as False, GUID_NULLO, empty strings, Nothing and DATA_DUMMY in the positions
    ''' this form does not fill. On success it refreshes the caller's row and closes the form.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' An empty CustomValues element with no children is sent along with the save.
        Dim CustomValues As New XElement("CustomValues")

        With OggettoProprietàPostazione302

            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, _
                                      NomeDataBase_internal, _
                                      False, _
                                      .SIDOrganizzazione, _
                                      .SIDArea, _
                                      .SIDSito, _
                                      .SIDBuilding, _
                                      .SIDPiano, _
                                      .SIDRoom, _
                                      .SIDPostazione, _
                                      .Contenitore, _
                                      False, _
                                      GUID_NULLO, _
                                      "", _
                                      "", _
                                      .DescrizionePostazione, _
                                      "", _
                                      False, _
                                      .UtenteDominioAssociato, _
                                      Nothing, _
                                      .Telefono, _
            .Telefono2, _
                                      .TelefonoMobile, _
                                      .TelefonoFax, _
                                      .TelefonoAbitazione, _
            .TelefonoAbitazione2, _
                                      .EMail, _
                                      "", _
                                      "", _
                                      .SIDCentroCosto, _
                                      .SIDCentroSubCosto, _
                                      .SIDCentroSubSubCosto, _
                                      .AttivaAssistenza, _
                                      False, _
                                      GUID_NULLO, _
                                      GUID_NULLO, _
                                      .SIDContratto, _
                                      .SIDPriorità, _
                                      .SIDCopertura, _
                                      GUID_NULLO, _
                                      GUID_NULLO, _
                                      .SIDGruppoSupporto, _
                                      .SIDFlag1Postazione, _
                                      .NoteFlag1Postazione, _
                                      .SIDFlag2Postazione, _
                                      .NoteFlag2Postazione, _
                                      .SIDFlag3Postazione, _
                                      .NoteFlag3Postazione, _
                                      .NotePostazione, _
                                      DATA_DUMMY, _
                                      CustomValues)

        End With

        ' Success or failure is read from the wrapper's ErroreProcedura flag after the call, not
        ' from an exception.
        If Not LogiXSP_internal.ErroreProcedura Then

            ValoreRitorno = True

            ' Cleared before Me.Close, so the Closing handler does not ask about unsaved edits.
            OggettoProprietàPostazione302.SwValoriModificati = False

            ' Refreshes the row selected right now. After Avanti or Indietro, this is the row
            ' whose workstation was just saved.
            FinestraElencoPostazioni302.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)

            Me.Close()

        Else

            ' On failure the form stays open and the edits are kept, so the user can correct them
            ' and try again.
            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Performs the same save as ButtonOK but keeps the form open, marks the data as clean and
    ''' disables Applica until the next edit.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click

        Dim CustomValues As New XElement("CustomValues")

        With OggettoProprietàPostazione302

            LogiXSP_internal.SPPostazioneCreaOModifica(NomeServer_internal, _
                            NomeDataBase_internal, _
                            False, _
                            .SIDOrganizzazione, _
                            .SIDArea, _
                            .SIDSito, _
                            .SIDBuilding, _
                            .SIDPiano, _
                            .SIDRoom, _
                            .SIDPostazione, _
                            .Contenitore, _
                            False, _
                            GUID_NULLO, _
                            "", _
                            "", _
                            .DescrizionePostazione, _
                            "", _
                            False, _
                            .UtenteDominioAssociato, _
                            Nothing, _
                            .Telefono, _
                            .Telefono2, _
                            .TelefonoMobile, _
                            .TelefonoFax, _
                            .TelefonoAbitazione, _
            .TelefonoAbitazione2, _
                            .EMail, _
                            "", _
                            "", _
                            .SIDCentroCosto, _
                            .SIDCentroSubCosto, _
                            .SIDCentroSubSubCosto, _
                            .AttivaAssistenza, _
                            False, _
                            GUID_NULLO, _
                            GUID_NULLO, _
                            .SIDContratto, _
                            .SIDPriorità, _
                            .SIDCopertura, _
                            GUID_NULLO, _
                            GUID_NULLO, _
                            .SIDGruppoSupporto, _
                            .SIDFlag1Postazione, _
                            .NoteFlag1Postazione, _
                            .SIDFlag2Postazione, _
                            .NoteFlag2Postazione, _
                            .SIDFlag3Postazione, _
                            .NoteFlag3Postazione, _
                            .NotePostazione, _
                            DATA_DUMMY, _
                            CustomValues)

        End With

        If Not LogiXSP_internal.ErroreProcedura Then

            ' Records that something was saved, so ShowDialogConDati returns True even if the form
            ' is later closed with Annulla.
            ValoreRitorno = True

            OggettoProprietàPostazione302.SwValoriModificati = False

            ButtonApplica.Enabled = False

            ' Refreshes the caller's row only when a list window was supplied.
            If FinestraElencoPostazioni302 IsNot Nothing Then
                FinestraElencoPostazioni302.LeggiRigaTabellaPostazioni(GrigliaPostazioni.SelectedRows(0).Index)
            End If

        Else

            MsgBox(LogiXSP_internal.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)

        End If

    End Sub

    Private Sub OggettoProprietàPostazione302_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles OggettoProprietàPostazione302.Load

    End Sub

    ''' <summary>
    ''' Raised by the embedded control when its edits are abandoned. It clears the dirty state,
    ''' disables Applica and rebuilds the title from the current description.
    ''' </summary>
    Private Sub OggettoProprietàPostazione31_ValoriModificatiAbbandonati() Handles OggettoProprietàPostazione302.ValoriModificatiAbbandonati

        OggettoProprietàPostazione302.SwValoriModificati = False

        ButtonApplica.Enabled = False

        Text = My.Resources.Resources.Proprietà_postazione & " " & OggettoProprietàPostazione302.DescrizionePostazione

    End Sub

    ''' <summary>
    ''' Raised by the embedded control when a value is edited. Setting the flag here is what later
    ''' makes Closing, Avanti and Indietro ask for confirmation, and enabling Applica allows the
    ''' edit to be saved.
    ''' </summary>
    Private Sub OggettoProprietàPostazione31_ValoriDaModificare() Handles OggettoProprietàPostazione302.ValoriDaModificare

        OggettoProprietàPostazione302.SwValoriModificati = True

        ButtonApplica.Enabled = True

    End Sub

End Class
