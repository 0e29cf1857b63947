' Shows and changes the main contact workstation of a call inside a call form, as a child panel
' plus browse, show and remove buttons. CaricaDati or one of the buttons sets the contact SID,
' CaricaDatiControllo reads that workstation's row from the Postazioni table into private fields,
' and RenderizzaControllo copies those fields into the inner panel and enables buttons according
' to the call status. The SwControlloDaAggiornare_inherited flag links the two steps: every change
' sets it before reloading, and rendering clears it once the panel has been filled. Changes are
' reported to the base class through EseguiEventoClasseBaseValoriModificati.
Imports System.Data.SqlClient

Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni


Public Class ControlloChiamataEreditatoContattoPrincipale350
    Inherits LanleRix.Forms._ControlloChiamataGenerico


    ' ************************************** MEMBRI PRIVATI ******************************************
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Workstation type read from the row. When there is no contact it is set to
    ''' GUID_POSTAZIONE_PREDEFINITA, not back to GUID_NULLO.
    ''' </summary>
    Private SIDTipoPostazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Fields from here on cache one row of Postazioni for the current contact. They are written
    ''' only by CaricaDatiControllo and read only when RenderizzaControllo passes them to
    ''' ControlloPostazioneContatto.CaricaDati.
    ''' </summary>
    Private SwPublic_internal As Boolean
    Private SwAttivaAggiornamentoAutomatico_internal As Boolean
    Private Prefisso_internal As String
    Private DescrizionePostazione_internal As String
    Private Ruolo_internal As String
    Private MatricolaAziendale_internal As String
    Private LoginUtenteDominioAssociato_internal As String
    Private eMail_internal As String
    Private Telefono_internal As String
    Private Telefono2_internal As String
    Private TelefonoMobile_internal As String
    Private TelefonoFax_internal As String
    Private TelefonoAbitazione_internal As String
    Private TelefonoAbitazione2_internal As String
    Private Dipartimento_internal As String
    ''' <summary>
    ''' Stays Nothing when the workstation has no image or the contact is cleared.
    ''' </summary>
    Private ArrayImmagineUtente_internal() As Byte
    ' *************************************************************************************************

    Public Sub CaricaDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
                          ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid, ByVal AnnoRiferimento As Short, ByVal NumeroChiamata As Integer, ByVal StatusChiamata As StatusChiamata, _
                          ByVal SIDPostazioneContatto As Guid)
        ' The connection settings go to the base class before the data load below queries the
        ' database with them.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' Without this flag, RenderizzaControllo would skip refilling the inner panel, and the
        ' values just loaded would not appear.
        SwControlloDaAggiornare_inherited = True
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatusChiamata
        SIDPostazioneContatto_internal = SIDPostazioneContatto

        ' CARICAMENTO DEI DATI DEL CONTROLLO
        Me.CaricaDatiControllo()
        ' RENDERIZZAZIONE DEL CONTROLLO
        Me.RenderizzaControllo()
    End Sub




    Private Sub ControlloChiamataEreditatoContatto350_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Tab order runs top to bottom: the inner panel gets 0, then browse 1, show 2 and remove
        ' 3.
        Me.GlobalizzaControlli()

        ' Cambio i TabIndex dei vari controlli in modo da farli disposti da sopra a sotto.
        Dim SwTabIndex As Integer = 0
        Me.ControlloPostazioneContatto.TabIndex = SwTabIndex
        SwTabIndex += 1
        Me.ButtonSfogliaPostazioneContatto.TabIndex = SwTabIndex
        SwTabIndex += 1
        Me.ButtonMostraPostazioneContatto.TabIndex = SwTabIndex
        SwTabIndex += 1
        Me.ButtonRimuoviPostazioneContatto.TabIndex = SwTabIndex

    End Sub


    Public Sub GlobalizzaControlli()
    End Sub


    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As LanleRix.StoredProcedures.StatusChiamata)
        ' The new status is stored after the base call and before rendering, because
        ' RenderizzaControllo picks its Select Case branch from StatusChiamata_inherited. This
        ' method does not set SwControlloDaAggiornare_inherited, so the buttons are recomputed
        ' only if that flag is already True.
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)
        Me.StatusChiamata_inherited = NuovoStatoChiamata
        ' RENDERIZZAZIONE DEL CONTROLLO
        Me.RenderizzaControllo()
    End Sub


    Private Sub ButtonSfogliaPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPostazioneContatto.Click
        ' Lets the user pick a workstation of the current organization, which becomes the new main
        ' contact.
        Dim FormSfogliaChiamate As New FormSelezionaOggettoInChiamata250
        Dim SIDPostazioneSelezionata As Guid

        ' Returns the GUID of the workstation chosen in the dialog. It becomes the new contact
        ' below; GUID_NULLO, a cancelled pick, leaves the contact as it is.
        SIDPostazioneSelezionata = FormSfogliaChiamate.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, TipoRicerca.CERCA_POSTAZIONE)
        ' The dialog is disposed as soon as its result has been read, before the cancelled case
        ' returns early.
        FormSfogliaChiamate.Dispose()
        If SIDPostazioneSelezionata = GUID_NULLO Then Exit Sub


        Me.SIDPostazioneContatto_internal = SIDPostazioneSelezionata
        ' The base class is told that values changed before the data is reloaded. The steps after
        ' it are the same set flag, load, render sequence used by CaricaDati.
        Me.EseguiEventoClasseBaseValoriModificati()
        Me.SwControlloDaAggiornare_inherited = True
        ' CARICAMENTO DEI DATI DEL CONTROLLO
        Me.CaricaDatiControllo()

        ' RENDERIZZAZIONE DEL CONTROLLO
        Me.RenderizzaControllo()
    End Sub

    Private Sub ButtonMostraPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraPostazioneContatto.Click
        ' The wait cursor stays on through the position lookup and the modal card, and is restored
        ' at the end of the method.
        Me.Cursor = Cursors.WaitCursor

        Dim SIDPostazioneDaAprire As Guid
        Dim SIDGruppoDaAprire As Guid
        Dim SIDSedeDaAprire As Guid
        Dim SIDPianoDaAprire As Guid
        Dim SIDStanzaDaAprire As Guid
        Dim MessaggioErrore As String = ""

        ' The card is created before the lookup and disposed at the end, whether or not it was
        ' shown.
        Dim FormSchedaPostazione As New FormSchedaPostazione351

        ' Ritrovo GruppoPostazione, SedePostazione, PianoPostazione e StanzaPostazione (GUID_NULLO se una o più di esse non sono definite)
        If ModuliComuni_inherited.LeggiPosizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, _
                                    Me.SIDOrganizzazione_inherited, _
                                    Me.SIDPostazioneContatto_internal, SIDPostazioneDaAprire, SIDGruppoDaAprire, SIDSedeDaAprire, SIDPianoDaAprire, SIDStanzaDaAprire, MessaggioErrore) Then

            ' Runs only when the position lookup succeeds. The group, site, floor and room SIDs it
            ' filled are passed so the card opens on that workstation.
            FormSchedaPostazione.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDPostazioneDaAprire, SIDGruppoDaAprire, SIDSedeDaAprire, SIDPianoDaAprire, SIDStanzaDaAprire, Me.SIDPostazioneContatto_internal)
            ' The workstation is read again after the card closes, so the panel shows what is now
            ' in the database.
            Me.SwControlloDaAggiornare_inherited = True
            ' CARICAMENTO DEI DATI DEL CONTROLLO
            Me.CaricaDatiControllo()
            ' RENDERIZZAZIONE DEL CONTROLLO
            Me.RenderizzaControllo()

        Else
            ' Non ho potuto leggere la posizione della Postazione
            MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        FormSchedaPostazione.Dispose()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ButtonRimuoviPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviPostazioneContatto.Click

        ' Only a Yes answer clears the contact. Setting GUID_NULLO makes CaricaDatiControllo reset
        ' the fields to defaults without a query, and the render that follows disables show and
        ' remove.
        If MsgBox(My.Resources.Confermi_la_rimozione_del_contatto_principale_dal_ticket, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
            Me.SIDPostazioneContatto_internal = GUID_NULLO
            Me.EseguiEventoClasseBaseValoriModificati()
            Me.SwControlloDaAggiornare_inherited = True
            ' CARICAMENTO DEI DATI DEL CONTROLLO
            Me.CaricaDatiControllo()
            ' RENDERIZZAZIONE DEL CONTROLLO
            Me.RenderizzaControllo()
        End If
    End Sub


    Public Overrides Sub RenderizzaControllo()
        ' The base rendering runs first. Nothing below happens while the control is not visible,
        ' and SwControlloDaAggiornare_inherited stays set so a later render still refreshes the
        ' panel.
        MyBase.RenderizzaControllo()
        If SwControlloVisibile_inherited = True Then
            ' Marks the control as loading for the whole render. It is cleared at the end whatever
            ' branch was taken.
            Me.SwControlloInCaricamento_inherited = True

            ' SE IL CONTROLLO NON è STATO ANCORA INIZIALIZZATO PER MANCANZA DI PARAMETRI NON LO RENDERIZZO.
            ' IL CONTROLLO VERRà RENDERIZZATO DOPO CHE QUASTA CONDIZIONE NON SIA PIU' VERIFICATA
            If Me.SwControlloInizializzato_inherited = False Then
                ' Until the call parameters have initialized the control, only a notice is shown
                ' and all three buttons are disabled.
                Me.LabelControlloNonInizializzato.Visible = True
                ButtonSfogliaPostazioneContatto.Enabled = False
                ButtonMostraPostazioneContatto.Enabled = False
                ButtonRimuoviPostazioneContatto.Enabled = False
            Else
                Me.LabelControlloNonInizializzato.Visible = False


                ' The inner panel is refilled only when a change has flagged it. Repeated renders
                ' with no change only redo the visibility and initialization checks above.
                If SwControlloDaAggiornare_inherited = True Then
                    If Me.SwDebug_inherited = True Then
                        ' Debug aid: shows this control's name each time the panel is actually
                        ' refreshed.
                        MsgBox("Render! " & Me.Name)
                    End If


                    ' The call status picks the buttons that are enabled. Suspended and closed
                    ' calls get none, open and in-progress calls can change the contact, and any
                    ' other status gets none.
                    Select Case StatusChiamata_inherited
                    Case StatusChiamata.APERTA_ASSEGNATA_SOSPESA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA, StatusChiamata.CHIUSA

                        ' CHIAMATA RISOLTA. NON POSSO PIU' FARE VARIAZIONI
                        ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.LoginUtenteDominioAssociato_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        ControlloPostazioneContatto.RenderizzaControllo()
                        ' In every branch the inner panel is read-only. The contact changes only
                        ' through the three buttons of this control.
                        ControlloPostazioneContatto.ControlloReadonly = True

                        Me.ButtonSfogliaPostazioneContatto.Enabled = False
                        Me.ButtonMostraPostazioneContatto.Enabled = False
                        Me.ButtonRimuoviPostazioneContatto.Enabled = False

                    Case StatusChiamata.APERTA, StatusChiamata.APERTA_ASSEGNATA_IN_LAVORAZIONE, StatusChiamata.APERTA
                        ' CHIAMATA APERTA. POSSO MODIFICARE IL CONTROLLO
                        ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.LoginUtenteDominioAssociato_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        ControlloPostazioneContatto.RenderizzaControllo()
                        ControlloPostazioneContatto.ControlloReadonly = True

                        ' Browsing is enabled in an open call even without a contact, so a first
                        ' contact can be chosen.
                        Me.ButtonSfogliaPostazioneContatto.Enabled = True
                        ' Show and remove need a real workstation. GUID_NULLO,
                        ' GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250 disable both
                        ' buttons.
                        If Me.SIDPostazioneContatto <> GUID_NULLO And Me.SIDPostazioneContatto <> GUID_POSTAZIONE_CARICO And Me.SIDPostazioneContatto <> GUID_POSTAZIONE_SCARICO_250 Then
                            Me.ButtonMostraPostazioneContatto.Enabled = True
                            Me.ButtonRimuoviPostazioneContatto.Enabled = True
                        Else
                            Me.ButtonMostraPostazioneContatto.Enabled = False
                            Me.ButtonRimuoviPostazioneContatto.Enabled = False
                        End If

                    Case Else
                        ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.LoginUtenteDominioAssociato_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        ControlloPostazioneContatto.RenderizzaControllo()
                        ControlloPostazioneContatto.ControlloReadonly = True

                        Me.ButtonSfogliaPostazioneContatto.Enabled = False
                        Me.ButtonMostraPostazioneContatto.Enabled = False
                        Me.ButtonRimuoviPostazioneContatto.Enabled = False
                    End Select
                    ' Cleared only after the panel has been refilled, so the next render without a
                    ' change does no work.
                    Me.SwControlloDaAggiornare_inherited = False
                End If
            End If
            Me.SwControlloInCaricamento_inherited = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the cached fields for SIDPostazioneContatto_internal, either with empty defaults or
    ''' from one Postazioni row. Callers must set SwControlloDaAggiornare_inherited and call
    ''' RenderizzaControllo afterwards for the values to reach the screen.
    ''' </summary>
    Private Sub CaricaDatiControllo()
        Dim SwECCEZIONE As Boolean
        Dim MessaggioErrore As String = ""
        Dim SqlSTRConn As SqlClient.SqlConnection
        Dim SqlCmdSelect As SqlClient.SqlCommand
        Dim SqlDtrSelect As SqlClient.SqlDataReader = Nothing
        Dim SelectString As String = ""

        ' Example: after the remove button, the SID is GUID_NULLO, so the strings become "", the
        ' flags become False, the image becomes Nothing, and no connection is opened.
        If Me.SIDPostazioneContatto_internal = GUID_NULLO Then
            Me.SwAttivaAggiornamentoAutomatico_internal = False
            Me.SwPublic_internal = False
            Me.SIDTipoPostazione_internal = GUID_POSTAZIONE_PREDEFINITA
            Me.MatricolaAziendale_internal = ""
            Me.Prefisso_internal = ""
            Me.DescrizionePostazione_internal = ""
            Me.Ruolo_internal = ""
            Me.Telefono_internal = ""
            Me.Telefono2_internal = ""
            Me.TelefonoMobile_internal = ""
            Me.TelefonoFax_internal = ""
            Me.TelefonoAbitazione_internal = ""
            Me.TelefonoAbitazione2_internal = ""
            Me.eMail_internal = ""
            Me.Dipartimento_internal = ""
            Me.LoginUtenteDominioAssociato_internal = ""
            ArrayImmagineUtente_internal = Nothing
        Else
            ' Apro la connessione in SQL
            SqlSTRConn = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))
            ' A failed Open is recorded in SwECCEZIONE and MessaggioErrore instead of being
            ' thrown. The message is shown below, and the cached fields keep their earlier values.
            Try
                SqlSTRConn.Open()
            Catch ex As Exception
                SwECCEZIONE = True
                MessaggioErrore = ex.Message
            End Try

            ' Trovo i parametri della connessione
            SelectString = "Select AttivaAggiornamentoAutomatico, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
            SelectString &= "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2,"
            SelectString &= "   EMail, Dipartimento, suser_sname(SIDUtenteDominioAssociato), ImmagineUtente"
            SelectString &= " from Postazioni"
            SelectString &= " where SIDOrganizzazione = @SIDOrganizzazione"
            SelectString &= "   and SIDPostazione = @SIDPostazione"


            SqlCmdSelect = New SqlClient.SqlCommand(SelectString, SqlSTRConn)
            ' Both keys are filtered, so a workstation SID from another organization returns no
            ' row.
            SqlCmdSelect.Parameters.Add("@SIDOrganizzazione", SqlDbType.UniqueIdentifier).Value = Me.SIDOrganizzazione_inherited
            SqlCmdSelect.Parameters.Add("@SIDPostazione", SqlDbType.UniqueIdentifier).Value = Me.SIDPostazioneContatto_internal
            Try
                ' An error while executing is captured the same way as an error while opening, and
                ' the same single error box reports either one.
                SqlDtrSelect = SqlCmdSelect.ExecuteReader
            Catch ex As Exception
                SwECCEZIONE = True
                MessaggioErrore = ex.Message
            End Try
            If SwECCEZIONE = False Then

                With SqlDtrSelect
                    ' Only the first row is read. With no rows, a "workstation does not exist"
                    ' message appears and the fields keep the values of the previous contact.
                    If .HasRows = True Then
                        Dim IndiceCampoCorrente As Integer

                        .Read()

                        IndiceCampoCorrente = 0
                        ' IndiceCampoCorrente is advanced once per field. Adding or reordering a
                        ' column in the SELECT means changing this sequence to match.
                        Me.SwAttivaAggiornamentoAutomatico_internal = .GetBoolean(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        Me.SwPublic_internal = .GetBoolean(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        Me.SIDTipoPostazione_internal = .GetGuid(IndiceCampoCorrente)
                        IndiceCampoCorrente += 1
                        Me.MatricolaAziendale_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.Prefisso_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.DescrizionePostazione_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.Ruolo_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.Telefono_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.Telefono2_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.TelefonoMobile_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.TelefonoFax_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.TelefonoAbitazione_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.TelefonoAbitazione2_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.eMail_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Me.Dipartimento_internal = .GetString(IndiceCampoCorrente).Trim
                        IndiceCampoCorrente += 1
                        Try
                            ' When suser_sname returns NULL, GetString throws and the login
                            ' becomes "".
                            Me.LoginUtenteDominioAssociato_internal = .GetString(IndiceCampoCorrente).Trim
                        Catch ex As Exception
                            Me.LoginUtenteDominioAssociato_internal = ""
                        End Try
                        IndiceCampoCorrente += 1
                        Try
                            ' A NULL image arrives as DBNull, so the cast throws and the image
                            ' is cleared.
                            ArrayImmagineUtente_internal = CType(.GetValue(IndiceCampoCorrente), Byte())
                        Catch ex As Exception
                            ArrayImmagineUtente_internal = Nothing
                        End Try


                    Else
                        MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                    End If
                End With
                ' On success the reader is closed before its connection. On failure only the
                ' connection is closed, after the error is shown.
                SqlDtrSelect.Close()
                SqlDtrSelect = Nothing
                SqlSTRConn.Close()
            Else
                MsgBox(MessaggioErrore, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                SqlSTRConn.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Read-only from outside. The contact changes only through CaricaDati, the browse button and
    ''' the remove button, and RenderizzaControllo reads it to enable the show and remove buttons.
    ''' </summary>
    Public ReadOnly Property SIDPostazioneContatto() As Guid
        Get
            Return Me.SIDPostazioneContatto_internal
        End Get
    End Property

    Private Sub ControlloPostazioneContatto_Load(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub
End Class
