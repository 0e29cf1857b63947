' Hosts an editing control for one call and drives its life cycle as a modal dialog.
' ShowDialogConDati stores the connection settings and the call key (organization, year, number)
' in fields, loads the control, then blocks in ShowDialog until the form closes. While the form is
' open, the buttons and events read those same fields, so navigating to another call from the
' control changes what later saves, exports and the return value refer to. The control's modified
' flag links the save paths and the closing check: saving clears it, and edits set it.
Imports System.ComponentModel

Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

Public Class FormProprietàChiamata300

    ''' <summary>
    ''' Connection settings kept for the whole dialog so that every button handler can open its own
    ''' stored-procedure or common-module object.
    ''' </summary>
    Private NomeServer As String
    Private NomeDataBase As String
    Private ConnectionTimeOut As Short
    Private FormatoDataOraLunga As String
    Private FormatoDataLunga As String
    Private FormatoDataOraBreve As String
    Private FormatoDataBreve As String

    ''' <summary>
    ''' Key of the call being edited; year and number can change after loading when the control
    ''' raises its navigation event.
    ''' </summary>
    Private SIDOrganizzazione As Guid
    Private AnnoRiferimento As Integer
    Private NumeroChiamata As Long

    ''' <summary>
    ''' Only assigned here, from the caller's untyped argument.
    ''' </summary>
    Private ArrayControlliRemotiInterno As OggettoControlloRemoto()
    ''' <summary>
    ''' Mostra la finestra di modifica della chiamata corretta per modificare una chiamata
    ''' specificata
    ''' </summary>
    ''' <returns>il numero della chiamata</returns>
    Public Function ShowDialogConDati( _
        ByVal Server As String, _
        ByVal DataBase As String, _
        ByVal ConnTimeOut As Short, _
        ByVal Organizzazione As Guid, _
        ByVal Anno As Integer, _
        ByVal Numero As Long, _
        ByRef OggettoControlliRemoti As Object, _
        ByRef ProgressBarMDI As System.Windows.Forms.ProgressBar, _
        ByVal LongDateTimeFormat As String, _
        ByVal ShortDateTimeFormat As String, _
        ByVal LongDateFormat As String, _
        ByVal ShortDateFormat As String _
    ) As Long

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat
        FormatoDataOraBreve = ShortDateTimeFormat
        FormatoDataBreve = ShortDateFormat

        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = Anno
        NumeroChiamata = Numero

        ' CType throws InvalidCastException unless the argument is Nothing or really an
        ' OggettoControlloRemoto array.
        ArrayControlliRemotiInterno = CType(OggettoControlliRemoti, OggettoControlloRemoto())

        ' Year and number are narrowed for the control: CShort throws OverflowException above
        ' 32767 and CInt above 2147483647, so such values stop the dialog before it is shown.
        Me.OggettoModificaChiamata.CaricaDati( _
            NomeServer, _
            NomeDataBase, _
            ConnectionTimeOut, _
            SIDOrganizzazione, _
            CShort(AnnoRiferimento), _
            CInt(NumeroChiamata), _
            ProgressBarMDI)

        ShowDialog()

        ' Returns the number current at close, not necessarily the one passed in: open call 5,
        ' navigate to call 12 and the caller receives 12. The updated year is not returned.
        Return NumeroChiamata

    End Function

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click

        ' Goes through the Closing handler, so pending edits still trigger the confirmation
        ' prompt.
        Me.Close()

    End Sub

    Private Sub FormModificaChiamata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        GlobalizzaControlli()

        'Correzione in presenza di proprietà visibili = 0

        Dim i As Integer = 0

        ' Tab order is reassigned in code from 0 to 8: the editing control gets 0 and
        ' ButtonAnnulla gets 8, whatever the designer set.
        Me.OggettoModificaChiamata.TabIndex = i
        i += 1
        Me.ButtonHelp.TabIndex = i
        i += 1
        Me.ButtonSalva.TabIndex = i
        i += 1
        Me.ButtonAllegaEInvia.TabIndex = i
        i += 1
        Me.ButtonStampaChiamata.TabIndex = i
        i += 1
        Me.ButtonLogModifiche.TabIndex = i
        i += 1
        Me.ButtonLogSospensioni.TabIndex = i
        i += 1
        Me.ButtonOK.TabIndex = i
        i += 1
        Me.ButtonAnnulla.TabIndex = i

    End Sub

    Public Sub GlobalizzaControlli()

        ' Sets only the title and the OK and cancel captions from resources; the other buttons
        ' keep their designer text.
        Me.Text = My.Resources.Proprietà_chiamata

        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla

    End Sub

    Private Sub OggettoModificaChiamata_ValoriDaModificare() Handles OggettoModificaChiamata.ValoriDaModificare

        ' Marking the control as modified is what makes the Closing handler ask for confirmation.
        Me.OggettoModificaChiamata.OggettoModificato = True

    End Sub

    Private Sub OggettoModificaChiamata_SpostamentoSuAltraChiamataDaGenealogiaChiamate(ByVal SIDOrganizzazione As System.Guid, ByVal NuovoAnnoRiferimento As Short, ByVal NuovoNumeroChiamata As Integer) Handles OggettoModificaChiamata.SpostamentoSuAltraChiamataDaGenealogiaChiamate

        ' Updating these fields redirects later saves, exports and the return value to the call
        ' reached through the genealogy; the organization argument is ignored.
        NumeroChiamata = NuovoNumeroChiamata
        AnnoRiferimento = NuovoAnnoRiferimento

    End Sub

    Private Sub FormModificaChiamata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        'Prima di chiudere la finestra, controlla che non ci siano modifiche all'oggetto pendenti
        'in caso affermativo, chiede all'utente conferma prima di lasciare la pagina

        If Me.OggettoModificaChiamata.OggettoModificato Then

            If MsgBox(My.Resources.Alcuni_valori_sono_stati_modificati_Procedendo_le_modifiche_andranno_perdute_Vuoi_proseguire, _
                MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then

                ' Setting Cancel explicitly on every branch leaves the close decision solely to
                ' this handler.
                e.Cancel = False

            Else

                e.Cancel = True

            End If

        Else

            e.Cancel = False

        End If

    End Sub

    ''' <summary>
    ''' Saves with a single create-or-modify call, and falls back to a narrower procedure only for
    ''' error 1001. The form closes only when one of the two succeeds; otherwise it stays open with
    ''' its data and the modified flag unchanged.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        'Salva tutti i dati tramite stored procedure

        Dim SP As New StoredProcedures.SP(NomeServer, NomeDataBase, ConnectionTimeOut)

        ' The False argument, the hardware object type and the null GUIDs, empty strings, dummy
        ' date and zero fill the parameters this form does not edit; only the control's contact,
        ' fault, contract, coverage, priority, support group and flag values carry user data.
        SP.SPChiamataCreaOModifica( _
            NomeServer, _
            NomeDataBase, _
            False, _
            SIDOrganizzazione, _
            CShort(AnnoRiferimento), _
            CInt(NumeroChiamata), _
            TipoOggettoChiamata.OGGETTO_HARDWARE, _
            Me.OggettoModificaChiamata.SIDHardware, _
            FunzioniRentador.GUID_NULLO, _
            Me.OggettoModificaChiamata.NomeContatto, _
            Me.OggettoModificaChiamata.TelefonoContatto, _
            Me.OggettoModificaChiamata.EMailContatto, _
            "", _
            "", _
            Me.OggettoModificaChiamata.SIDGuasto, _
            FunzioniRentador.GUID_NULLO, _
            FunzioniRentador.GUID_NULLO, _
            Me.OggettoModificaChiamata.NoteGuasto, _
            Me.OggettoModificaChiamata.SIDContratto, _
            Me.OggettoModificaChiamata.SIDCopertura, _
            Me.OggettoModificaChiamata.SIDPriorità, _
            FunzioniRentador.GUID_NULLO, _
            FunzioniRentador.GUID_NULLO, _
            Me.OggettoModificaChiamata.SIDGruppoSupporto, _
            FunzioniRentador.GUID_NULLO, _
            "", _
            FunzioniRentador.DATA_DUMMY, _
            0, _
            Me.OggettoModificaChiamata.SIDFlag1, _
            Me.OggettoModificaChiamata.NoteFlag1, _
            Me.OggettoModificaChiamata.SIDFlag2, _
            Me.OggettoModificaChiamata.NoteFlag2, _
            Me.OggettoModificaChiamata.SIDFlag3, _
            Me.OggettoModificaChiamata.NoteFlag3, _
            Nothing, _
            Nothing _
        )

        ' The flag is cleared before Close, otherwise the Closing handler would show the
        ' lost-changes prompt after a successful save.
        If Not SP.ErroreProcedura Then

            'Poichè i dati sono stati salvati, elimina da se stesso il segno che alcuni dati sono stati modificati,
            'per evitare la richiesta di conferma della chiusura dell'oggetto
            Me.OggettoModificaChiamata.OggettoModificato = False

            Me.Close()

        Else

            'Questo è empirico, perchè serve a gestire il passaggio da Chiamata a Ticket.
            'Per velocizzare l'operazione viene accettato questo errore
            If SP.NumeroErroreProcedura = 1001 Then

                ' This fallback writes only contact, fault and flag fields, so contract, coverage,
                ' priority, support group and hardware changes made in the form are not saved on
                ' this path.
                SP.SPChiamataModificaPropria( _
                    NomeServer, _
                    NomeDataBase, _
                    False, _
                    SIDOrganizzazione, _
                    CShort(AnnoRiferimento), _
                    CInt(NumeroChiamata), _
                    Me.OggettoModificaChiamata.NomeContatto, _
                    Me.OggettoModificaChiamata.TelefonoContatto, _
                    Me.OggettoModificaChiamata.EMailContatto, _
                    Me.OggettoModificaChiamata.SIDGuasto, _
                    Me.OggettoModificaChiamata.NoteGuasto, _
                    Me.OggettoModificaChiamata.SIDFlag1, _
                    Me.OggettoModificaChiamata.NoteFlag1, _
                    Me.OggettoModificaChiamata.SIDFlag2, _
                    Me.OggettoModificaChiamata.NoteFlag2, _
                    Me.OggettoModificaChiamata.SIDFlag3, _
                    Me.OggettoModificaChiamata.NoteFlag3 _
                )

                If Not SP.ErroreProcedura Then

                    'Esce

                    Me.OggettoModificaChiamata.OggettoModificato = False

                    Me.Close()


                Else

                    ' Errors from the fallback are shown and the form stays open for another
                    ' attempt.
                    MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

                End If

            Else

                MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

        End If

    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click

        ' Takes the help file and topic from the Help35 object and shows them through the common
        ' module, with this form as owner.
        Dim SP As New StoredProcedures.Help35

        Dim MC_Help As New ModuliComuni.ModuliComuni(30)

        MC_Help.ShowHelp(Me, SP.HelpFile, CStr(HelpNavigator.Topic), SP.TPHelpDesk)

    End Sub

    Private Sub ButtonApplica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click

        Me.OggettoModificaChiamata.StampaChiamata()

    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click

        Dim MC As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        ' Uses the current year and number, so after navigating in the control this saves the call
        ' now shown rather than the one first loaded.
        MC.SalvaOggettoChiamataXML250( _
            NomeServer, _
            NomeDataBase, _
            SIDOrganizzazione, _
            CShort(AnnoRiferimento), _
            CInt(NumeroChiamata) _
       )

    End Sub

    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click

        Dim MC As New ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim RiferimentoChiamata As String = ""
        Dim NomeFileChiamataOrigine As String = ""

        Dim objOutlook As Object
        Dim objMessage As Object

        Dim VersioneDiOutlook As Short

        ' Builds the reference used both for the file and the subject: number 15 and year 24 give
        ' the Chiamata resource text followed by "15-24".
        RiferimentoChiamata = My.Resources.Chiamata & " " & NumeroChiamata & "-" & AnnoRiferimento

        ' The export runs before the Try, so a failure while writing the file is not caught by the
        ' message below.
        NomeFileChiamataOrigine = MC.SalvaOggettoChiamataXMLPerAllegatoMail250( _
            NomeServer, _
            NomeDataBase, _
            SIDOrganizzazione, _
            CShort(AnnoRiferimento), _
            CInt(NumeroChiamata), _
            RiferimentoChiamata _
        )

        'lancia l'azione per l'allegato
        Try

            ' Late-bound COM automation: any failure in creating the application, the item or the
            ' attachment lands in the Catch block and is reported with the exception text.
            objOutlook = CreateObject("Outlook.application")
            VersioneDiOutlook = CShort(Val(objOutlook.GetNameSpace("MAPI").Application.Version))

            objMessage = objOutlook.createitem(0)
            With objMessage
                .Subject = My.Resources.Invio_chiamata & " " & RiferimentoChiamata
                .Attachments.Add(NomeFileChiamataOrigine, 1)
                ' Display only opens the message for the user, who must still send it; nothing is
                ' sent automatically.
                .Display()
            End With
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, _
                MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

    End Sub

    Private Sub ButtonLogModifiche_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogModifiche.Click

        ' Both log buttons hand off to the control, which presumably uses the call it currently
        ' has loaded.
        Me.OggettoModificaChiamata.MostraElencoModifiche()

    End Sub

    Private Sub ButtonLogSospensioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLogSospensioni.Click

        Me.OggettoModificaChiamata.MostraElencoSospensioni()

    End Sub

    Private Sub OggettoModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OggettoModificaChiamata.Load

    End Sub
End Class
