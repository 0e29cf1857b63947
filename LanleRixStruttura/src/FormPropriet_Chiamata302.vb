' Hosts a call-editing child control, OggettoModificaChiamata, in a modal dialog and adds saving,
' closing, help, print, export and mail actions around it. ShowDialogConDati stores the connection
' settings and the call key (organisation, year, number) in fields, has the control load the call,
' then shows the form. The button handlers and the Closing handler read those fields and the
' control's OggettoModificato flag. That flag is set when the control reports an edit and cleared
' after a successful save, which lets the form close without a prompt. A move to another call
' through the control's genealogy event updates the stored year and number, so later actions and
' the returned number use the new call.
Imports LanleRix.Forms.FunzioniRentador
Imports LanleRix.ModuliComuni
Imports System.Data.SqlClient

Public Class FormProprietàChiamata302

    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version
    Private SIDOrganizzazione As System.Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long
    ''' <summary>
    ''' Display formats for dates. ShowDialogConDati overwrites all four with the caller's formats,
    ''' so these initial values only apply until it runs.
    ''' </summary>
    Private FormatoDataOraLunga As String = "ddd d MMM yyyy - HH.mm"
    Private FormatoDataLunga As String = "ddd d MMM yyyy"
    Private FormatoDataOraBreve As String = "dd/MM/yy - HH.mm"
    Private FormatoDataBreve As String = "dd/MM/yy"

    Private ArrayControlliRemotiInterno() As OggettoControlloRemoto

    ''' <summary>
    ''' Entry point for opening the dialog. It returns NumeroChiamata after the dialog closes. That
    ''' value can differ from Numero if the user moved to another call through the genealogy event.
    ''' </summary>
    Function ShowDialogConDati(ByVal Server As String, _
                               ByVal DataBase As String, _
                               ByVal ConnTimeOut As Short, _
                               ByVal VersioneDB As Version, _
                               ByVal Organizzazione As System.Guid, _
                               ByVal Anno As Integer, _
                               ByVal Numero As Long, _
                               ByRef OggettoControlliRemoti As Object, _
                               ByRef ProgressBarMDI As System.Windows.Forms.ProgressBar, _
                               ByVal LongDateTimeFormat As String, _
                               ByVal ShortDateTimeFormat As String, _
                               ByVal LongDateFormat As String, _
                               ByVal ShortDateFormat As String) As Long

        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat
        FormatoDataOraBreve = ShortDateTimeFormat
        FormatoDataBreve = ShortDateFormat

        NomeServer = Server
        NomeDataBase = DataBase

        ConnectionTimeOut = ConnTimeOut
        VersioneDataBase = VersioneDB

        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = Anno
        NumeroChiamata = Numero

        ArrayControlliRemotiInterno = OggettoControlliRemoti

        ' Runs before ShowDialog, so the control already holds the call's data when the form's
        ' Load handler runs.
        OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)

        ShowDialog()
        Return NumeroChiamata

    End Function

    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        Close()

    End Sub

    Private Sub FormModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Questa sub imposta i testi dei controlli
        'e l'ordine di tabulazione.

        GlobalizzaControlli()

        ' Tab indexes run 0 to 8 in the order below: the edit control first, then the buttons,
        ' ending with OK and Cancel.
        Dim TabInd As Integer = 0 'Questa variabile conserva il numero del prossimo Tab index da assegnare

        OggettoModificaChiamata.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonHelp.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonSalva.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonAllegaEInvia.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonStampaChiamata.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonLogModifiche.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonLogSospensioni.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonOK.TabIndex = TabInd
        TabInd = TabInd + 1
        ButtonAnnulla.TabIndex = TabInd

    End Sub

    Sub GlobalizzaControlli()

        Text = My.Resources.Proprietà_chiamata

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    ''' <summary>
    ''' Any edit reported by the control marks it as modified, which makes the Closing handler ask
    ''' for confirmation.
    ''' </summary>
    Private Sub OggettoModificaChiamata_ValoriDaModificare() Handles OggettoModificaChiamata.ValoriDaModificare

        OggettoModificaChiamata.OggettoModificato = True

    End Sub

    ''' <summary>
    ''' The year arrives as Short and the number as Integer, and both widen into the fields. The
    ''' organisation parameter shadows the field and is not stored, so the organisation stays the
    ''' same.
    ''' </summary>
    Private Sub OggettoModificaChiamata_SpostamentoSuAltraChiamataDaGenealogiaChiamate(ByVal SIDOrganizzazione As System.Guid, ByVal NuovoAnnoRiferimento As Short, ByVal NuovoNumeroChiamata As Integer) Handles OggettoModificaChiamata.SpostamentoSuAltraChiamataDaGenealogiaChiamate

        NumeroChiamata = NuovoNumeroChiamata
        AnnoRiferimento = NuovoAnnoRiferimento

    End Sub

    ''' <summary>
    ''' Runs for every close path: the Cancel button, the OK button after a save, and the window's
    ''' own close. Only unsaved edits trigger the prompt.
    ''' </summary>
    Private Sub FormModificaChiamata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        If OggettoModificaChiamata.OggettoModificato Then  'Se un dato è stato modificato

            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
               MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' Yes discards the edits and lets the form close.
                e.Cancel = False  'Si vuole uscire senza salvare

            Else

                ' No keeps the form open so the user can still save.
                e.Cancel = True  'Non si vuole uscire senza salvare

            End If

        Else  'Se nessun dato è modificato

            e.Cancel = False

        End If

    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        ' A new stored-procedure wrapper is created on each click. Its error properties describe
        ' only the last call made through it.
        Dim SPConnessione As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        With OggettoModificaChiamata
            ' Full save of the call as a hardware-type object. Slots this form does not edit
            ' receive GUID_NULLO, empty strings, DATA_DUMMY or zero, and only the control's
            ' contact, fault, contract, coverage, priority, support group and flag values come
            ' from the user.
            SPConnessione.SPChiamataCreaOModifica(NomeServer, NomeDataBase, _
                                                  False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, StoredProcedures.TipoOggettoChiamata.OGGETTO_HARDWARE, _
                                                  .SIDHardware, GUID_NULLO, .NomeContatto, .TelefonoContatto, .EMailContatto, "", "", _
                                                  .SIDGuasto, GUID_NULLO, GUID_NULLO, .NoteGuasto, .SIDContratto, .SIDCopertura, .SIDPriorità, _
                                                  GUID_NULLO, GUID_NULLO, .SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, CDec(0), _
                                                  .SIDFlag1, .NoteFlag1, .SIDFlag2, .NoteFlag2, .SIDFlag3, .NoteFlag3, Nothing, Nothing)

        End With

        If Not SPConnessione.ErroreProcedura Then  'Nessun errore

            ' Clearing the flag before Close stops the Closing handler from asking to discard
            ' changes that were just saved.
            OggettoModificaChiamata.OggettoModificato = False

            Close()

        Else  'Errore

            Select Case SPConnessione.NumeroErroreProcedura
                ' Error 1001 is the privilege failure. Instead of giving up, the handler retries
                ' with a narrower procedure.
                Case 1001  'Utente senza privilegi

                    'Prova a salvare le proprietà proprie
                    With OggettoModificaChiamata
                        ' The fallback sends only contact details, fault and the three flags.
                        ' Contract, coverage, priority, support group and hardware edits are not
                        ' sent by this call.
                        SPConnessione.SPChiamataModificaPropria(NomeServer, NomeDataBase, False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, _
                                                            .NomeContatto, .TelefonoContatto, .EMailContatto, .SIDGuasto, .NoteGuasto, _
                                                            .SIDFlag1, .NoteFlag1, _
                                                            .SIDFlag2, .NoteFlag2, _
                                                            .SIDFlag3, .NoteFlag3)
                    End With

                    If Not SPConnessione.ErroreProcedura Then  'Nessun errore

                        OggettoModificaChiamata.OggettoModificato = False

                        Close()

                    Else  'Errore

                        ' On any failure the message is shown and the form stays open with the
                        ' modified flag still set.
                        MsgBox(SPConnessione.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                    End If

                Case Else  'Altro errore

                    MsgBox(SPConnessione.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End Select

        End If

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        Dim StoredProcedure As New StoredProcedures.Help35()
        Dim ModuliComuni As New ModuliComuni.ModuliComuni(30)

        ' The help topic is passed as the text form of HelpNavigator.Topic.
        ModuliComuni.ShowHelp(Me, StoredProcedure.HelpFile, CStr(HelpNavigator.Topic), StoredProcedure.TPHelpDesk)

    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click

        OggettoModificaChiamata.StampaChiamata()

    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)

        ' Uses the current AnnoRiferimento and NumeroChiamata, so after a genealogy move it saves
        ' the newly selected call.
        ModuliComuni.SalvaOggettoChiamataXML250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)

    End Sub

    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click

        Dim ModuliComuni As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim ApplicazioneOutlook As Object
        Dim FileName As String = ""
        Dim TitoloChiamata As String = ""

        ' Builds the title as the resource word followed by number-year. For example, number 42 in
        ' year 2024 gives the resource text, a space, then 42-2024.
        TitoloChiamata = My.Resources.Chiamata & " " & CStr(NumeroChiamata) & "-" & CStr(AnnoRiferimento)

        ' The file is produced outside the Try block, so an exception raised here is not handled
        ' by the Catch below.
        FileName = ModuliComuni.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, TitoloChiamata)

        Try
            ' Late-bound COM automation: the mail application is created by its ProgID. If it is
            ' not installed or fails to start, the Catch block reports the error.
            ApplicazioneOutlook = CreateObject("Outlook.application")
            Dim MailItem As Object

            Dim CurrentMajorRelease As Short = CShort(Val(ApplicazioneOutlook.GetNameSpace("MAPI").Application.Version))

            ' Item type 0 creates a mail message, and attachment type 1 adds the file by value.
            MailItem = ApplicazioneOutlook.CreateItem(0)  'olMailItem
            MailItem.Subject = My.Resources.Invio_chiamata & " " & TitoloChiamata
            MailItem.Attachments.Add(FileName, 1) 'olByValue

            ' The message is only displayed, not sent, so the user completes the recipients and
            ' sends it.
            MailItem.Display()

            MailItem = Nothing

        Catch ex As Exception
            'Impossibile spedire l'allegato per posta. Il sistema ha risposto con il messaggio
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, _
                    MsgBoxStyle.Critical, _
                    My.Resources.Attenzione)

        End Try

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        ' Both log buttons pass the request on to the control, which shows the list for the call
        ' it currently holds.
        OggettoModificaChiamata.MostraElencoModifiche()

    End Sub

    Private Sub ButtonLogSospensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogSospensioni.Click

        OggettoModificaChiamata.MostraElencoSospensioni()

    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoModificaChiamata.Load

    End Sub
End Class
