' Shows one help-desk ticket in the embedded editing control OggettoModificaChiamata and lets the
' user save it, step through the rows of a grid owned by the caller, print it, export it to XML or
' open a mail message with that XML attached. ShowDialogConDati is the entry point. It sets up the
' connection once, stores the ticket key and the caller's grid, list window and progress bar,
' loads the ticket and shows the form modally. The OggettoModificato flag and the enabled state of
' ButtonApplica together track unsaved edits. The control's ValoriDaModificare event raises them,
' and a successful save or a move to another ticket clears them. Each save first tries
' SPChiamataCreaOModifica and, if LogiXSP reports an error, retries with
' SPChiamataModificaPropria.
Imports System.ComponentModel
Imports LanleRix.Forms
Public Class FormModificaChiamata250
    ''' <summary>
    ''' Guard so InizializzaControllo does its work only on the first call for this instance. Later
    ''' calls with a different server or database keep the first values.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    ''' <summary>
    ''' These four formats are filled once by InizializzaControllo from the registry defaults in
    ''' ChiaviRegistro.
    ''' </summary>
    Private FormatoDataOraLunga As String
    Private FormatoDataLunga As String
    Private FormatoDataOraBreve As String
    Private FormatoDataBreve As String
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private ConfigurazioneLanleRix As StoredProcedures.ConfigurazioneLanleRix = Nothing
    Private ChiaviRegistro As Registry.ChiaviRegistro
    ''' <summary>
    ''' Stored-procedure wrapper created in InizializzaControllo with the connection timeout. After
    ''' each call its ErroreProcedura and DescrizioneErrore are read to decide what the form does
    ''' next.
    ''' </summary>
    Private LogiXSP As StoredProcedures.SP

    'Dati del Ticket
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long
    ''' <summary>
    ''' True from a ValoriDaModificare event until the next successful save or ticket change. It
    ''' decides whether closing or navigating asks before discarding edits, and it is the value
    ''' ShowDialogConDati returns.
    ''' </summary>
    Private OggettoModificato As Boolean

    ''' <summary>
    ''' Griglia contenente l'elenco delle chiamate gestite.
    ''' Se diverso dal parametro Nothing, cambiando chiamata sul form verrà modificata l'elenco delle chiamate in sede di spostamento
    ''' </summary>
    ''' <remarks></remarks>
    Private GrigliaChiamate As DataGridView

    ''' <summary>
    ''' Form contenente la griglia coinvolta nel cambio chiamata da parte di questo form. Viene utilizzata per la chiamata a LeggiRigaTabellaChiamate
    ''' </summary>
    ''' <remarks></remarks>
    Private FinestraElencoChiamate250 As FormElencoChiamateEreditato250

    ''' <summary>
    ''' Progress bar proveniente dal Main Form utilizzata per visualizzare il caricamento dei dati durante la selezione della chiamata sul form
    ''' </summary>
    ''' <remarks></remarks>
    Private ProgressBarCaricamentoDati As ProgressBar

    ''' <summary>
    ''' The parameters shadow the fields of the same names, so the assignments below need Me. to
    ''' reach the fields.
    ''' </summary>
    Public Sub InizializzaControllo(ByVal NomeServer As String, _
                                    ByVal NomeDatabase As String, _
                                    ByVal ConnectionTimeOut As Short)
        'Init dei dati locali
        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True
            ChiaviRegistro = New LanleRix.Registry.ChiaviRegistro

            LogiXSP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

            Me.NomeServer = NomeServer
            Me.NomeDataBase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            ' Must come after LogiXSP is created and the server and database fields are set,
            ' because it uses both.
            VersioneDataBase = LogiXSP.VersioneRidottaDatabase(Me.NomeServer, Me.NomeDataBase)

            Me.FormatoDataOraLunga = Me.ChiaviRegistro.Default_FormatoDataOraLunga
            Me.FormatoDataLunga = Me.ChiaviRegistro.Default_FormatoDataLunga
            Me.FormatoDataOraBreve = Me.ChiaviRegistro.Default_FormatoDataOraBreve
            Me.FormatoDataBreve = Me.ChiaviRegistro.Default_FormatoDataBreve
        End If
    End Sub

    ''' <summary>
    ''' Griglia, FinestraElenco and ProgressBarMDI are only stored, never reassigned, so ByRef has
    ''' no effect on the caller. Whenever FinestraElenco is not Nothing, Griglia must also be set
    ''' and have a selected row, because saving and navigating read Griglia.SelectedRows(0). The
    ''' result is the pending-edit flag when the dialog closes. A successful save clears it, so it
    ''' is True only if the user agreed to close while discarding edits.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Short, _
                                      ByVal Organizzazione As Guid, _
                                      ByVal Anno As Integer, _
                                      ByVal Numero As Long, _
                                      ByRef Griglia As DataGridView, _
                                      ByRef FinestraElenco As FormElencoChiamateEreditato250, _
                                      ByRef ProgressBarMDI As ProgressBar) As Boolean

        Call InizializzaControllo(NomeServer, NomeDataBase, ConnectionTimeOut)
        Me.SIDOrganizzazione = Organizzazione
        Me.AnnoRiferimento = Anno
        Me.NumeroChiamata = Numero
        Me.GrigliaChiamate = Griglia
        Me.FinestraElencoChiamate250 = FinestraElenco
        Me.ProgressBarCaricamentoDati = ProgressBarMDI

        'Se FinestraElencoChiamate250 è nothing la gestione tasti avanti e indietro
        'viene demadata al chiamante, per evitare effetti indesiderati

        If Me.FinestraElencoChiamate250 Is Nothing Then
            ButtonAvanti.Visible = False
            ButtonIndietro.Visible = False
        End If

        ' The data is loaded before ShowDialog, so the control already holds the ticket when Load
        ' fires. ShowDialog blocks until the form closes, after which the flag is read.
        OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, Me.ProgressBarCaricamentoDati)
        ShowDialog()
        Return OggettoModificato
    End Function

    ''' <summary>
    ''' Load runs inside ShowDialog, after CaricaDati. Resetting the flag here clears any change
    ''' notification raised while the data was being filled in.
    ''' </summary>
    Private Sub FormModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        ' Tab order runs in sequence from 0 to 9: the editing control first, then Help, the save,
        ' print and navigation buttons, and finally OK, Annulla and Applica.
        Dim TpIndex As Integer = 0

        OggettoModificaChiamata.TabIndex = TpIndex : TpIndex += 1
        ButtonHelp.TabIndex = TpIndex : TpIndex += 1
        ButtonSalva.TabIndex = TpIndex : TpIndex += 1
        ButtonSalvaEInvia.TabIndex = TpIndex : TpIndex += 1
        ButtonStampaChiamata.TabIndex = TpIndex : TpIndex += 1
        ButtonIndietro.TabIndex = TpIndex : TpIndex += 1
        ButtonAvanti.TabIndex = TpIndex : TpIndex += 1
        ButtonOK.TabIndex = TpIndex : TpIndex += 1
        ButtonAnnulla.TabIndex = TpIndex : TpIndex += 1
        ButtonApplica.TabIndex = TpIndex

        Me.OggettoModificato = False

    End Sub

    ''' <summary>
    ''' Replaces the title and the OK, Annulla and Applica captions with the localized resource
    ''' strings.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Proprietà_chiamata
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
        Me.ButtonApplica.Text = My.Resources.Applica
    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoModificaChiamata.Load
    End Sub

    ''' <summary>
    ''' Does nothing when the first row is already selected. For example, with row 3 selected it
    ''' selects row 2 and loads the ticket stored in that row's Tag.
    ''' </summary>
    Private Sub ButtonIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonIndietro.Click
        If Me.GrigliaChiamate.SelectedRows(0).Index > 0 Then
            Dim OggettoTicket As StoredProcedures.PuntatoreOggettoTicket
            Dim SpostaChiamata As Boolean

            ' With pending edits the user must confirm losing them. Answering No leaves both the
            ' grid selection and the loaded ticket unchanged.
            If Me.OggettoModificato = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SpostaChiamata = True
                    Me.OggettoModificato = False
                    Me.ButtonApplica.Enabled = False
                Else
                    SpostaChiamata = False
                End If
            Else
                SpostaChiamata = True
            End If

            If SpostaChiamata = True Then
                ' Moves the selection in the caller's grid so the list window follows the dialog.
                ' The next line reads the index back from SelectedRows(0), so it relies on the
                ' grid reporting the newly selected row first.
                Me.GrigliaChiamate.Rows(Me.GrigliaChiamate.SelectedRows(0).Index - 1).Selected = True
                OggettoTicket = Me.GrigliaChiamate.Rows(Me.GrigliaChiamate.SelectedRows(0).Index).Tag
                Me.SIDOrganizzazione = OggettoTicket.SIDOrganizzazione
                Me.AnnoRiferimento = OggettoTicket.AnnoRiferimento
                Me.NumeroChiamata = OggettoTicket.NumeroChiamata

                ' After reloading, the flag and Applica are cleared again. Any change event raised
                ' while the new ticket was being loaded therefore does not count as a user edit.
                OggettoModificaChiamata.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, Me.ProgressBarCaricamentoDati)
                OggettoModificaChiamata.RefreshChiamata()
                Me.OggettoModificato = False
                Me.ButtonApplica.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of ButtonIndietro_Click. It acts only below the last row: with 5 rows and row 4
    ''' selected (Count - 1 = 4), nothing happens.
    ''' </summary>
    Private Sub ButtonAvanti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAvanti.Click
        If Me.GrigliaChiamate.SelectedRows(0).Index < Me.GrigliaChiamate.Rows.Count - 1 Then
            Dim OggettoTicket As StoredProcedures.PuntatoreOggettoTicket
            Dim SpostaChiamata As Boolean

            If Me.OggettoModificato = True Then
                If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                    SpostaChiamata = True
                    Me.OggettoModificato = False
                    Me.ButtonApplica.Enabled = False
                Else
                    SpostaChiamata = False
                End If
            Else
                SpostaChiamata = True
            End If

            If SpostaChiamata = True Then
                Me.GrigliaChiamate.Rows(Me.GrigliaChiamate.SelectedRows(0).Index + 1).Selected = True
                OggettoTicket = Me.GrigliaChiamate.Rows(Me.GrigliaChiamate.SelectedRows(0).Index).Tag
                Me.SIDOrganizzazione = OggettoTicket.SIDOrganizzazione
                Me.AnnoRiferimento = OggettoTicket.AnnoRiferimento
                Me.NumeroChiamata = OggettoTicket.NumeroChiamata

                OggettoModificaChiamata.CaricaDati(Me.NomeServer, Me.NomeDataBase, Me.ConnectionTimeOut, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, Me.ProgressBarCaricamentoDati)
                OggettoModificaChiamata.RefreshChiamata()
                Me.OggettoModificato = False
                Me.ButtonApplica.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves with the full procedure, tagging the object as hardware. Fields this form does not
    ''' edit are passed as GUID_NULLO, empty strings, DATA_DUMMY or 0.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        LogiXSP.SPChiamataCreaOModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, _
                                        StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, OggettoModificaChiamata.SIDHardware, ModuloInizio.GUID_NULLO, _
                                        OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                                        "", "", OggettoModificaChiamata.SIDGuasto, ModuloInizio.GUID_NULLO, _
                                        ModuloInizio.GUID_NULLO, OggettoModificaChiamata.NoteGuasto, OggettoModificaChiamata.SIDContratto, OggettoModificaChiamata.SIDCopertura, OggettoModificaChiamata.SIDPriorità, _
                                        ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, OggettoModificaChiamata.SIDGruppoSupporto, _
                                        ModuloInizio.GUID_NULLO, "", ModuloInizio.DATA_DUMMY, 0, OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                                        OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3, Nothing, Nothing)
        ' The flag is cleared before Close so the Closing handler does not ask about discarding
        ' edits that were just saved.
        If LogiXSP.ErroreProcedura = False Then
            Me.OggettoModificato = False
            If Me.FinestraElencoChiamate250 IsNot Nothing Then
                Me.FinestraElencoChiamate250.LeggiRigaTabellaChiamate(Me.GrigliaChiamate.SelectedRows(0).Index)
            End If
            Me.Close()
        Else
            ' Fallback when the full save fails. It sends only the contact, fault and flag fields.
            ' If this also fails, its error is shown and the dialog stays open.
            LogiXSP.SPChiamataModificaPropria(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, _
                                        OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                                        OggettoModificaChiamata.SIDGuasto, OggettoModificaChiamata.NoteGuasto, _
                                        OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                                        OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3)

            If LogiXSP.ErroreProcedura = False Then
                Me.OggettoModificato = False
                If Me.FinestraElencoChiamate250 IsNot Nothing Then
                    Me.FinestraElencoChiamate250.LeggiRigaTabellaChiamate(Me.GrigliaChiamate.SelectedRows(0).Index)
                End If
                Me.Close()
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Raised by the editing control when the user changes a value. It marks the ticket as modified
    ''' and enables Applica.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriDaModificare() Handles OggettoModificaChiamata.ValoriDaModificare
        Me.OggettoModificato = True
        Me.ButtonApplica.Enabled = True
    End Sub

    ''' <summary>
    ''' Same two-step save as ButtonOK_Click, but the dialog stays open. The first failure's
    ''' description is shown as a warning before the fallback runs, so the user sees two messages if
    ''' both attempts fail.
    ''' </summary>
    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApplica.Click
        LogiXSP.SPChiamataCreaOModifica(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, _
                                        StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, OggettoModificaChiamata.SIDHardware, ModuloInizio.GUID_NULLO, _
                                        OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                                        "", "", OggettoModificaChiamata.SIDGuasto, ModuloInizio.GUID_NULLO, _
                                        ModuloInizio.GUID_NULLO, OggettoModificaChiamata.NoteGuasto, OggettoModificaChiamata.SIDContratto, _
                                        OggettoModificaChiamata.SIDCopertura, OggettoModificaChiamata.SIDPriorità, _
                                        ModuloInizio.GUID_NULLO, ModuloInizio.GUID_NULLO, OggettoModificaChiamata.SIDGruppoSupporto, _
                                        ModuloInizio.GUID_NULLO, "", ModuloInizio.DATA_DUMMY, 0, OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                                        OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3, Nothing, Nothing)

        If LogiXSP.ErroreProcedura = False Then
            Me.OggettoModificato = False
            Me.ButtonApplica.Enabled = False
            If Me.FinestraElencoChiamate250 IsNot Nothing Then
                Me.FinestraElencoChiamate250.LeggiRigaTabellaChiamate(Me.GrigliaChiamate.SelectedRows(0).Index)
            End If
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            LogiXSP.SPChiamataModificaPropria(Me.NomeServer, Me.NomeDataBase, False, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, _
                                            OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                                            OggettoModificaChiamata.SIDGuasto, OggettoModificaChiamata.NoteGuasto, _
                                            OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                                            OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3)
            If LogiXSP.ErroreProcedura = False Then
                Me.OggettoModificato = False
                Me.ButtonApplica.Enabled = False
                If Me.FinestraElencoChiamate250 IsNot Nothing Then
                    Me.FinestraElencoChiamate250.LeggiRigaTabellaChiamate(Me.GrigliaChiamate.SelectedRows(0).Index)
                End If
            Else
                MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closing is cancelled only when edits are pending and the user answers No. In every other
    ''' case the form closes.
    ''' </summary>
    Private Sub FormModificaChiamata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Me.OggettoModificato = True Then
            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                e.Cancel = False
            Else
                e.Cancel = True
            End If
        Else
            e.Cancel = False
        End If
    End Sub

    ''' <summary>
    ''' Reloads the current row in the list window so it shows the stored values. The pending-edit
    ''' flag is left as it is.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriGiàModificati() Handles OggettoModificaChiamata.ValoriGiàModificati
        If Me.FinestraElencoChiamate250 IsNot Nothing Then
            Me.FinestraElencoChiamate250.LeggiRigaTabellaChiamate(Me.GrigliaChiamate.SelectedRows(0).Index)
        End If
    End Sub

    ''' <summary>
    ''' Opens the help-desk topic of the help file through ModuliComuni.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help As New LanleRix.StoredProcedures.Help35
        Dim CM As New LanleRix.ModuliComuni.ModuliComuni(30)
        CM.ShowHelp(Me, Help.HelpFile, HelpNavigator.Topic, Help.TPHelpDesk)
    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click
        OggettoModificaChiamata.StampaChiamata()
    End Sub

    ''' <summary>
    ''' Passes only the ticket key, not the values held in the editing control. Edits that have not
    ''' yet been applied are therefore not part of what the export receives.
    ''' </summary>
    Private Sub ButtonSalva_Click(sender As Object, e As EventArgs) Handles ButtonSalva.Click
        Dim ModuloComune As New ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
        Call ModuloComune.SalvaOggettoChiamataXML250(Me.NomeServer, Me.NomeDataBase, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata)
    End Sub

    ''' <summary>
    ''' Saves the ticket as an XML attachment and opens an Outlook message with it attached. It
    ''' stops early when the process runs with administrative privileges.
    ''' </summary>
    Private Sub ButtonSalvaEInvia_Click(sender As Object, e As EventArgs) Handles ButtonSalvaEInvia.Click
        Dim OutPutSoftware As Object
        Dim Messaggio As Object
        Dim NomeFileAllegato As String = ""
        Dim SoggettoChiamata As String = ""
        Dim ModuloComune As New ModuliComuni.ModuliComuni(Me.ConnectionTimeOut)
        If ModuloComune.IsAdministrator = True Then
            MsgBox(My.Resources.Impossibile_aprire_Outlook_quando_LanleRix_Console_è_in_esecuzione_con_privilegi_amministrativi, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        ' Subject is the localized word for ticket, then the number, a dash and the year. For
        ' example, number 42 gives "Ticket 42-" followed by AnnoRiferimento.
        SoggettoChiamata = My.Resources.Ticket & " " & Me.NumeroChiamata & "-" & Me.AnnoRiferimento
        ' The XML file is written before Outlook is started. The path returned here is what gets
        ' attached.
        NomeFileAllegato = ModuloComune.SalvaOggettoChiamataXMLPerAllegatoMail250(Me.NomeServer, Me.NomeDataBase, Me.SIDOrganizzazione, Me.AnnoRiferimento, Me.NumeroChiamata, SoggettoChiamata)

        'Istanzio l'Outlook e compongo il messaggio e-mail
        Try
            'Creo una istanza nel software di posta
            OutPutSoftware = CreateObject("Outlook.application")
            Dim versione As Short
            versione = Microsoft.VisualBasic.Val(OutPutSoftware.GetNameSpace("MAPI").Application.Version)
            ' In the Outlook object model, item type 0 is a mail item, and attachment type 1 (used
            ' below) attaches the file by value.
            Messaggio = OutPutSoftware.createitem(0)

            'Metto il subject del messaggio
            Messaggio.Subject = My.Resources.Invio_chiamata & ": " & SoggettoChiamata

            'Aggiunto il file XML dell'oggetto chiamata
            Messaggio.Attachments.Add(NomeFileAllegato, 1)

            'Faccio apparire il messaggio
            Messaggio.Display()
        Catch ex As Exception
            ' Shows the exception text after the localized message. The XML file written earlier
            ' is left in place.
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

End Class
