' Shows a modal dialog to view and edit one existing hardware call, identified by organization,
' year and number. The embedded OggettoModificaChiamata control holds the call's data and edits
' it. ShowDialogConDati must be the entry point, because it stores the connection and call
' identity that the Load and button handlers read later. OK writes the edits back through stored
' procedures and falls back to a narrower update when the full one is refused. The other buttons
' print, save or email the call as an XML file, and Annulla closes without writing anything.
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware

Public Class FormProprietàChiamata250
    ''' <summary>
    ''' Connection settings and the call key. They are set only in ShowDialogConDati and then reused
    ''' by every handler in the form.
    ''' </summary>
    Dim NomeServer As String
    Dim NomeDataBase As String
    Dim ConnectionTimeOut As System.Int16
    Dim SIDOrganizzazione As System.Guid
    Dim AnnoRiferimento As Integer
    Dim NumeroChiamata As Long

    ''' <summary>
    ''' Date formats received from the caller. They are stored here, but nothing else in this form
    ''' reads them.
    ''' </summary>
    Dim FormatoDataOraLunga As String
    Dim FormatoDataLunga As String
    Dim FormatoDataOraBreve As String
    Dim FormatoDataBreve As String

    Dim ArrayControlliRemotiInterno() As OggettoControlloRemoto

    ''' <summary>
    ''' Loads the call into the editing control before calling ShowDialog. A load error therefore
    ''' surfaces before the window appears. The method returns NumeroChiamata unchanged after the
    ''' dialog closes.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As System.Int16,
                             ByVal Organizzazione As System.Guid, ByVal Anno As Integer, ByVal Numero As Long,
                             ByRef OggettoControlliRemoti As Object, ByRef ProgressBarMDI As System.Windows.Forms.ProgressBar,
                             ByVal LongDateTimeFormat As String, ByVal ShortDateTimeFormat As String, ByVal LongDateFormat As String, ByVal ShortDateFormat As String) As Long
        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut
        SIDOrganizzazione = Organizzazione
        AnnoRiferimento = Anno
        NumeroChiamata = Numero

        FormatoDataOraLunga = LongDateTimeFormat
        FormatoDataLunga = LongDateFormat
        FormatoDataOraBreve = ShortDateTimeFormat
        FormatoDataBreve = ShortDateFormat

        ' Only the reference passed in is kept; the array is not copied. This assignment from
        ' Object to an array relies on late-bound conversion at run time.
        ArrayControlliRemotiInterno = OggettoControlliRemoti ' Estesa a TUTTI i sotto-Form

        ' Must run after the fields above are set, because it reads them. It must also run before
        ' ShowDialog, which blocks until the form closes.
        OggettoModificaChiamata.CaricaDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, ProgressBarMDI)

        ShowDialog()

        Return NumeroChiamata
    End Function

    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        Close()
    End Sub

    Private Sub FormModificaChiamata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Qui globalizzo il Form
        GlobalizzaControlli()

        'Qui assegno i TabIndex progressivi
        Dim IndiceControllo As Int32 = 0

        ' The tab order runs from 0 to 6: the editing control first, then Help, Salva,
        ' AllegaEInvia, Stampa, OK and Annulla.
        OggettoModificaChiamata.TabIndex = IndiceControllo
        IndiceControllo += 1

        ButtonHelp.TabIndex = IndiceControllo
        IndiceControllo += 1
        ButtonSalva.TabIndex = IndiceControllo
        IndiceControllo += 1
        ButtonAllegaEInvia.TabIndex = IndiceControllo
        IndiceControllo += 1
        ButtonStampaChiamata.TabIndex = IndiceControllo
        IndiceControllo += 1
        ButtonOK.TabIndex = IndiceControllo
        IndiceControllo += 1
        ButtonAnnulla.TabIndex = IndiceControllo
    End Sub

    Sub GlobalizzaControlli()
        Text = My.Resources.Proprietà_chiamata

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

#Region " Gestione dei Click dei Bottoni della Toolbar "

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        'RICORDARSI PER LE FINESTRE DI TipoChiamataProcedura=1 DI NON INVIARE IL PARAMETRO 
        'ELEMENTO XML GruppoEstensibile IN PARAMETRO NEMMENO IN INPUT
        Dim SPs30 As SP = New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        ' Sends a full create-or-modify of the call. GUID_NULLO, empty strings, DATA_DUMMY and 0
        ' fill the fields this form does not edit, so the procedure's argument positions stay
        ' aligned.
        SPs30.SPChiamataCreaOModifica(NomeServer, NomeDataBase, False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, _
                                    TipoOggettoChiamata.OGGETTO_HARDWARE, OggettoModificaChiamata.SIDHardware, GUID_NULLO, OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                                    "", "", _
                                    OggettoModificaChiamata.SIDGuasto, GUID_NULLO, GUID_NULLO, OggettoModificaChiamata.NoteGuasto, _
                                    OggettoModificaChiamata.SIDContratto, OggettoModificaChiamata.SIDCopertura, OggettoModificaChiamata.SIDPriorità, GUID_NULLO, GUID_NULLO, OggettoModificaChiamata.SIDGruppoSupporto, GUID_NULLO, "", DATA_DUMMY, 0, _
                                    OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                                    OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, _
                                    OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3, Nothing, Nothing)

        ' On success the form closes. On any failure it stays open so the user's edits are not
        ' lost.
        If Not SPs30.ErroreProcedura Then
            'INSERIMENTO CORRETTO!!!
            Me.Close()
        Else
            ' Only error number 1001 triggers the retry below. The retry sends just the contact,
            ' fault and flag fields, without hardware, contract, coverage, priority or support
            ' group.
            If SPs30.NumeroErroreProcedura = 1001 Then
                'Chiamata modificabile solo dall'operatore che l'ha inserita, quindi l'utente è stato bloccato 
                'alla modifica dei campi con sola modifica propria
                'Richiedo l'AggiornamentoChiamataProprio, ovvero solo dei campi non a valenza globale
                SPs30.SPChiamataModificaPropria(NomeServer, NomeDataBase, False, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, _
                            OggettoModificaChiamata.NomeContatto, OggettoModificaChiamata.TelefonoContatto, OggettoModificaChiamata.EMailContatto, _
                            OggettoModificaChiamata.SIDGuasto, OggettoModificaChiamata.NoteGuasto, _
                            OggettoModificaChiamata.SIDFlag1, OggettoModificaChiamata.NoteFlag1, _
                            OggettoModificaChiamata.SIDFlag2, OggettoModificaChiamata.NoteFlag2, _
                            OggettoModificaChiamata.SIDFlag3, OggettoModificaChiamata.NoteFlag3)
                If Not SPs30.ErroreProcedura Then
                    'AGGIORNAMENTO CORRETTO!!!
                    Me.Close()
                Else
                    ' The retry also failed, so the error text now shown comes from the second
                    ' procedure.
                    MsgBox(SPs30.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
                End If
            Else
                ' Any error other than 1001 is reported directly, with no retry.
                MsgBox(SPs30.DescrizioneErrore, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
            End If
        End If
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim SPm30 As New Help35
        Dim ModuliComuni30 As New LanleRix.ModuliComuni.ModuliComuni(30)
        ' Builds the topic value from a hexadecimal string converted with CInt. This handler uses
        ' a fixed 30 for ModuliComuni instead of ConnectionTimeOut.
        ModuliComuni30.ShowHelp(Me, SPm30.HelpFile, CInt("&H" & "80000001"), SPm30.TPHelpDesk)
    End Sub

    Private Sub ButtonStampaChiamata_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStampaChiamata.Click
        OggettoModificaChiamata.StampaChiamata()
    End Sub

    Private Sub ButtonSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSalva.Click
        ' Saves the call as XML using only the stored key. It does not read the control's unsaved
        ' edits.
        Dim ModuliComuni30 As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        'SALVA DIETRO RICHIESTA
        ModuliComuni30.SalvaOggettoChiamataXML250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata)
    End Sub

    Private Sub ButtonAllegaEInvia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllegaEInvia.Click
        Dim ModuliComuni30 As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)
        Dim OutlookMail As Object
        Dim Empty As Object

        Dim ActiveVersion As Int16

        Dim NomeFileDestinazione As String = ""

        Dim NumeroChiamataConAnno As String = ""
        ' With NumeroChiamata 15 and AnnoRiferimento Y, the result is the Chiamata resource
        ' followed by " 15-Y". This string is used both for the attachment name and for the mail
        ' subject.
        NumeroChiamataConAnno = My.Resources.Chiamata & " " & NumeroChiamata & "-" & AnnoRiferimento

        ' The file is written before the Try block. An error while saving is therefore not caught
        ' by the handler below.
        NomeFileDestinazione = ModuliComuni30.SalvaOggettoChiamataXMLPerAllegatoMail250(NomeServer, NomeDataBase, SIDOrganizzazione, AnnoRiferimento, NumeroChiamata, NumeroChiamataConAnno)

        Try
            ' Outlook is reached by late-bound COM automation, so the code compiles without a
            ' reference to Outlook. If Outlook is missing, CreateObject throws and the Catch block
            ' reports it.
            OutlookMail = CreateObject("Outlook.application")
            ' The version is read, but nothing else in this handler uses it.
            ActiveVersion = Val(OutlookMail.GetNameSpace("MAPI").Application.Version)

            ' Item type 0 creates a mail item.
            Empty = OutlookMail.createitem(0)

            Empty.Subject = My.Resources.Invio_chiamata + " " + NumeroChiamataConAnno

            ' Type 1 attaches a copy of the file by value.
            Empty.Attachments.Add(NomeFileDestinazione, 1)
            ' Opens the draft for the user to complete and send; it is not sent automatically.
            Empty.Display()
        Catch ex As Exception
            MsgBox(My.Resources.Impossibile_spedire_l_allegato_per_posta_Il_sistema_ha_risposto_con_il_messaggio + " " + ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try
    End Sub
#End Region

End Class
