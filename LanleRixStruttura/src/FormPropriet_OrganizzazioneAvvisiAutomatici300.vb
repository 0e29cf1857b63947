''' <summary>
''' Automatic notices of an organisation of a 3.0 database, from FormProprietàOrganizzazione300:
''' the one notice these databases keep per organisation, the mail on new items in the Carico area
''' (send or not; recipient, subject, text and HTML in FormProprietàOrganizzazioneAvvisiAutomaticiTestoMail),
''' read from Organizzazioni and saved through SPOrganizzazioneConfiguraMail, as the contract's
''' notices in Propriet_Contratto300 of part 007. The fall-back formats are kept as read.
''' </summary>
Public Class FormProprietàOrganizzazioneAvvisiAutomatici300
    Inherits FormProprietàControllo

    Private ReadOnly CheckBoxInviaMail As New CheckBox With {.Text = My.Resources.Invia_messaggio_per_i_nuovi_inserimenti_in_Carico, .AutoSize = True}
    Private ReadOnly ButtonConfigura As New Button With {.Text = My.Resources.Configurazione_eMail, .AutoSize = True}
    ''' <summary>
    ''' Kept from ShowDialogConDati so that Salva writes to the same server, database and
    ''' organisation that the values were read from.
    ''' </summary>
    Private NomeServer_internal, NomeDataBase_internal As String
    Private SIDOrganizzazione_internal As Guid
    ''' <summary>
    ''' Built once per dialog with the caller's timeout; it supplies the connection string for the
    ''' read and also performs the save in Salva.
    ''' </summary>
    Private SP_internal As SP
    Private InviaComeHTML As Boolean
    ''' <summary>
    ''' These hold the notice settings between the read, the edit dialog and Salva, and the button
    ''' handler updates them in place.
    ''' </summary>
    Private Indirizzo, Oggetto, Testo, FormatoNumerico, FormatoData As String

    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal ConnectionTimeOut As Short, ByVal VersioneDataBase As Version, ByVal SIDOrganizzazione As Guid)
        NomeServer_internal = NomeServer : NomeDataBase_internal = NomeDataBase : SIDOrganizzazione_internal = SIDOrganizzazione
        SP_internal = New SP(ConnectionTimeOut)
        Try
            Using Connessione As New SqlConnection(SP_internal.StringaConnessione(NomeServer, NomeDataBase))
                Connessione.Open()
                Dim Comando As New SqlCommand("select InviaMailInserimentoCarico, InviaMailInserimentoCaricoComeHTML, IndirizzoMailInserimentoCarico, TestoFallBackOggettoInserimentoCarico," &
                                              " TestoFallBackMailInserimentoCarico, StringaFallBackFormatoNumericoPerMail, StringaFallBackFormatoDataPerMail" &
                                              " from Organizzazioni where SIDOrganizzazione = @SIDOrganizzazione", Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Using Lettore As SqlDataReader = Comando.ExecuteReader
                    ' The Read result is not tested; if no organisation row matches, the Get calls
                    ' below throw, and the Catch shows the message and leaves without opening the
                    ' form.
                    Lettore.Read()
                    CheckBoxInviaMail.Checked = Lettore.GetBoolean(0) : InviaComeHTML = Lettore.GetBoolean(1)
                    ' The address, subject and formats are trimmed, but the body keeps its leading
                    ' and trailing whitespace as stored.
                    Indirizzo = Trim(Lettore.GetString(2)) : Oggetto = Trim(Lettore.GetString(3)) : Testo = Lettore.GetString(4)
                    FormatoNumerico = Trim(Lettore.GetString(5)) : FormatoData = Trim(Lettore.GetString(6))
                End Using
            End Using
        Catch Eccezione As Exception
            MsgBox(Eccezione.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ' Leaving here skips attaching the handler and showing the form, so Salva never runs
            ' with values that were only partly read.
            Exit Sub
        End Try
        AddHandler ButtonConfigura.Click, Sub()
                                              ' The lambda passes the form's own fields ByRef, so
                                              ' the edit dialog writes the confirmed address,
                                              ' subject, body and HTML flag straight back into
                                              ' them. Cc and Ccn are given as read-only empty
                                              ' literals, so nothing comes back for them.
                                              Call New FormProprietàOrganizzazioneAvvisiAutomaticiTestoMail().ShowDialogConDati(My.Resources.Avviso_per_inserimento_di_nuovi_oggetti, Indirizzo, False, "", True, "", True, Oggetto, False, Testo, InviaComeHTML)
                                              ' This runs however the edit dialog was closed, so
                                              ' the form is marked as changed even when the edit
                                              ' was cancelled.
                                              ValoriModificati()
                                          End Sub
        Componi(Campi("", CheckBoxInviaMail, "", ButtonConfigura), My.Resources.Configurazione_avvisi_automatici)
        ShowDialog()
    End Sub

    ''' <summary>
    ''' The send flag comes from the check box, while the address, subject, body and HTML flag come
    ''' from the fields last set by the read or by the edit dialog.
    ''' </summary>
    Protected Overrides Function Salva() As Boolean
        ' Only the Carico notice and the formats reach the 3.0 procedures; the later notices go empty.
        SP_internal.SPOrganizzazioneConfiguraMail(NomeServer_internal, NomeDataBase_internal, SIDOrganizzazione_internal, CheckBoxInviaMail.Checked, InviaComeHTML, Indirizzo, "", "", Oggetto, Testo,
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, False, "", "", "", "",
                False, False, "", "", "", "", False, False, "", "", "", "", False, "", "", "", "", False,
                False, "", "", "", "", False, "", "", "", "", False, False, "", "", "", "", False, False,
                "", "", "", "", False, False, "", "", "", "", False, "", "", "", "", False, False, "",
                "", "", "", False, False, "", "", "", "",
                FormatoNumerico, FormatoData)
        Return EsitoSalvataggio(SP_internal, "")
    End Function

End Class
