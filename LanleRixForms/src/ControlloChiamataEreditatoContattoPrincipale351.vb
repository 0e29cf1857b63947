' Displays and changes the main contact of a call as a postazione record. The control sits on a
' base class that supplies the `_inherited` fields: server, database, timeout, organization, call
' identity, status and the refresh flags. `CaricaDati` stores those values and the chosen
' postazione SID, then runs `CaricaDatiControllo` and `RenderizzaControllo`. `CaricaDatiControllo`
' copies one `Postazioni` row into private fields. `RenderizzaControllo` hands them to the
' embedded `ControlloPostazioneContatto` and enables the buttons according to the call status. The
' browse, show and remove buttons rerun the same load-then-render pair after they act, and each
' first sets `SwControlloDaAggiornare_inherited`, because rendering refreshes only while that flag
' is True.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports DormeNix.Metadata





''' <summary>
''' Holds a cached copy of one `Postazioni` row in its private fields and exposes the selected
''' postazione through the read-only `SIDPostazioneContatto` property, where `GUID_NULLO` means no
''' contact is set.
''' </summary>
Public Class ControlloChiamataEreditatoContattoPrincipale351


    ''' <summary>
    ''' Selected contact postazione. `CaricaDati`, the browse button and the remove button set it;
    ''' `CaricaDatiControllo` and the show button read it, and `RenderizzaControllo` reads it
    ''' through the property.
    ''' </summary>
    Private SIDPostazioneContatto_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The fields from here down mirror, in order, the columns selected in `CaricaDatiControllo`
    ''' and are passed in a single call to `ControlloPostazioneContatto.CaricaDati`. With no contact
    ''' they hold the defaults set at the top of that method.
    ''' </summary>
    Private SIDTipoPostazione_internal As Guid = GUID_NULLO
    Private SwPublic_internal As Boolean
    Private SwAttivaAggiornamentoAutomatico_internal As Boolean
    Private Prefisso_internal As String
    Private DescrizionePostazione_internal As String
    Private Ruolo_internal As String
    Private MatricolaAziendale_internal As String
    Private SwPostazionePredefinita_internal As Boolean
    Private LoginUtenteDominioAssociato_internal As String
    ''' <summary>
    ''' Holds `DATA_DUMMY` when no contact is selected, otherwise the `DataScadenzaElemento` column.
    ''' </summary>
    Private DataScadenzaElemento_internal As Date
    Private eMail_internal As String
    Private SIP_internal As String
    Private Telefono_internal As String
    Private Telefono2_internal As String
    Private TelefonoMobile_internal As String
    Private TelefonoFax_internal As String
    Private TelefonoAbitazione_internal As String
    Private TelefonoAbitazione2_internal As String
    Private Dipartimento_internal As String
    ''' <summary>
    ''' Stays `Nothing` when there is no contact or when the `ImmagineUtente` column cannot be cast
    ''' to a byte array, for example when it is NULL.
    ''' </summary>
    Private ArrayImmagineUtente_internal As Byte()

    '**********************************************************************
    ' CaricaDati
    '**********************************************************************
    Public Sub CaricaDati( _
            ByVal NomeServer As String, _
            ByVal NomeDatabase As String, _
            ByVal ConnectionTimeOut As Int16, _
            ByVal SIDOrganizzazione As Guid, _
            ByVal SIDTipoChiamata As Guid, _
            ByVal AnnoRiferimento As Short, _
            ByVal NumeroChiamata As Integer, _
            ByVal StatusChiamata As StatusChiamata, _
            ByVal SIDPostazioneContatto As Guid _
            )

        ' Runs first so that server, database and timeout are in place before
        ' `CaricaDatiControllo` builds its connection string from them.
        Me.InizializzaControllo( _
            NomeServer, _
            NomeDatabase, _
            ConnectionTimeOut _
            )

        ' The flag must be True before `RenderizzaControllo` runs, or the render step skips
        ' reloading the panel and the buttons.
        Me.SwControlloDaAggiornare_inherited = True
        Me.SIDOrganizzazione_inherited = SIDOrganizzazione
        Me.SIDTipoChiamata_inherited = SIDTipoChiamata
        Me.AnnoRiferimento_inherited = AnnoRiferimento
        Me.NumeroChiamata_inherited = NumeroChiamata
        Me.StatusChiamata_inherited = StatusChiamata
        Me.SIDPostazioneContatto_internal = SIDPostazioneContatto

        ' Loading must precede rendering: `RenderizzaControllo` only passes the fields that
        ' `CaricaDatiControllo` has just filled.
        CaricaDatiControllo()
        RenderizzaControllo()
    End Sub

    '*************************************************************
    ' ControlloChiamata_Load
    '*************************************************************
    Private Sub ControlloChiamataEreditatoContatto350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' Tab order runs 0 to 3: contact panel, browse, show, remove.
        Dim NumeroProgressivoTab As Integer = 0

        Me.ControlloPostazioneContatto.TabIndex = NumeroProgressivoTab
        NumeroProgressivoTab += 1
        Me.ButtonSfogliaPostazioneContatto.TabIndex = NumeroProgressivoTab
        NumeroProgressivoTab += 1
        Me.ButtonMostraPostazioneContatto.TabIndex = NumeroProgressivoTab
        NumeroProgressivoTab += 1
        Me.ButtonRimuoviPostazioneContatto.TabIndex = NumeroProgressivoTab

    End Sub

    '********************************************************************
    ' GlobalizzaControlli
    '********************************************************************
    Public Sub GlobalizzaControlli()

    End Sub

    '**********************************************************************
    ' CaricaDatiStatoChiamataModificato
    '**********************************************************************
    Public Overrides Sub CaricaDatiStatoChiamataModificato(ByVal NuovoStatoChiamata As StatusChiamata)

        ' Only the status is updated here. The repaint that follows refreshes the buttons only if
        ' `SwControlloDaAggiornare_inherited` is already True, since this method does not set it.
        MyBase.CaricaDatiStatoChiamataModificato(NuovoStatoChiamata)
        Me.StatusChiamata_inherited = NuovoStatoChiamata
        Me.RenderizzaControllo()

    End Sub

    '**********************************************************************
    ' ButtonSfogliaPostazioneContatto_Click
    '**********************************************************************
    Private Sub ButtonSfogliaPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfogliaPostazioneContatto.Click

        ' Opens the selection form in postazione-search mode for the current organization and
        ' disposes it as soon as it returns a SID.
        Dim FormSfogliaContattoLocale As New FormSelezionaOggettoInChiamata250
        Dim SIDPostazionelocale As Guid

        SIDPostazionelocale = FormSfogliaContattoLocale.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, TipoRicerca.CERCA_POSTAZIONE)
        FormSfogliaContattoLocale.Dispose()
        ' GUID_NULLO is a cancelled pick: the contact stays as it is.
        If SIDPostazionelocale = GUID_NULLO Then Exit Sub

        Me.SIDPostazioneContatto_internal = SIDPostazionelocale
        ' The base-class change notification runs after the SID is replaced, before the panel is
        ' reloaded.
        Me.EseguiEventoClasseBaseValoriModificati()
        ' A new SID was chosen, so the cached fields are reread from the database and the panel is
        ' repainted with them.
        Me.SwControlloDaAggiornare_inherited = True

        Me.CaricaDatiControllo()
        Me.RenderizzaControllo()

    End Sub

    '**********************************************************************
    ' ButtonMostraPostazioneContatto_Click
    '**********************************************************************
    Private Sub ButtonMostraPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMostraPostazioneContatto.Click

        Dim FormSchedaPostazioneLocale As FormSchedaPostazione351
        Dim SIDImpiantoAziende As Guid
        Dim SIDAziende As Guid
        Dim SIDImpianto As Guid
        Dim SIDImballo As Guid
        Dim SIDPadreImballo As Guid
        Dim ErroreLocale As String = ""

        Me.Cursor = Cursors.WaitCursor

        '*************************************************
        'apertura scheda contatto
        '*************************************************
        FormSchedaPostazioneLocale = New FormSchedaPostazione351

        ' Looks up the five location SIDs of the postazione that the record form needs. On False,
        ' `ErroreLocale` carries the text shown to the user and the form is never displayed.
        If Me.ModuliComuni_inherited.LeggiPosizionePostazione(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SIDPostazioneContatto_internal, SIDImpiantoAziende, SIDAziende, SIDImpianto, SIDImballo, SIDPadreImballo, ErroreLocale) = True Then

            FormSchedaPostazioneLocale.ShowDialogConDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, SIDImpiantoAziende, SIDAziende, SIDImpianto, SIDImballo, SIDPadreImballo, Me.SIDPostazioneContatto_internal)

            ' After the record form closes, the row is read again so the panel shows whatever is
            ' stored at that moment.
            Me.SwControlloDaAggiornare_inherited = True
            CaricaDatiControllo()
            RenderizzaControllo()

        Else

            MsgBox(ErroreLocale, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        ' Disposes the form and restores the cursor on both the success and the error branch.
        FormSchedaPostazioneLocale.Dispose()
        Me.Cursor = Cursors.Default

    End Sub

    '**********************************************************************
    ' ButtonRimuoviPostazioneContatto_Click
    '**********************************************************************
    Private Sub ButtonRimuoviPostazioneContatto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRimuoviPostazioneContatto.Click

        Dim Risposta As MsgBoxResult

        '*************************************************
        ' richiedo conferma operazione
        '*************************************************
        Risposta = MsgBox(My.Resources.Confermi_la_rimozione_del_contatto_principale_dal_ticket, MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Resources.Attenzione)
        ' Any answer other than Yes, including closing the box, leaves the contact untouched.
        If Risposta <> MsgBoxResult.Yes Then Exit Sub

        ' Clearing the SID makes `CaricaDatiControllo` take its `GUID_NULLO` branch, which resets
        ' every field without touching the database. The render then disables show and remove.
        Me.SIDPostazioneContatto_internal = GUID_NULLO
        Me.EseguiEventoClasseBaseValoriModificati()
        Me.SwControlloDaAggiornare_inherited = True

        Me.CaricaDatiControllo()
        Me.RenderizzaControllo()

    End Sub

    '**********************************************************************
    ' RenderizzaControllo
    '**********************************************************************
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()

        ' A hidden control is not repainted at all, and the loading flag is never raised in that
        ' case.
        If Me.SwControlloVisibile_inherited = False Then
            Exit Sub
        End If

        ' Raised for the whole repaint and lowered at the end; every path past the visibility
        ' check reaches the reset below.
        Me.SwControlloInCaricamento_inherited = True

        '*******************************************
        ' Controllo non inizializzato
        '*******************************************
        If Me.SwControlloInizializzato_inherited = False Then

            Me.LabelControlloNonInizializzato.Visible = True
            Me.ButtonSfogliaPostazioneContatto.Enabled = False
            Me.ButtonMostraPostazioneContatto.Enabled = False
            Me.ButtonRimuoviPostazioneContatto.Enabled = False

        Else

            '*******************************************
            'se il controllo va renderizzato
            '*******************************************
            Me.LabelControlloNonInizializzato.Visible = False
            ' Repaints only when a caller has marked the control for update. The flag is cleared
            ' at the end, so a second render without new data changes nothing here.
            If SwControlloDaAggiornare_inherited = True Then

                If SwDebug_inherited = True Then
                    MsgBox("Render! " & Name)
                End If


                '*******************************************
                ' Abilito i controlli
                '*******************************************
                Select Case StatusChiamata_inherited
                    ' Statuses listed here make the call read-only. `Select Case` takes the first
                    ' `Case` that matches, so `APERTA_SOSPESA` and `INDEFINITO` are always handled
                    ' here, even though they are repeated below.
                    Case StatusChiamata.INDEFINITO, StatusChiamata.APERTA_IN_ATTESA_DI_APPROVAZIONE, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.INDEFINITO, StatusChiamata.APERTA_SOSPESA, StatusChiamata.INDEFINITO
                        'chiamata in sola lettura

                        Me.ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.SwPostazionePredefinita_internal, Me.LoginUtenteDominioAssociato_internal, Me.DataScadenzaElemento_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.SIP_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        ' `ControlloReadonly` is set to True in all three branches. The contact is
                        ' changed only through the browse and remove buttons, never by typing into
                        ' the panel.
                        Me.ControlloPostazioneContatto.ControlloReadonly = True

                        Me.ButtonSfogliaPostazioneContatto.Enabled = False
                        Me.ButtonMostraPostazioneContatto.Enabled = False
                        Me.ButtonRimuoviPostazioneContatto.Enabled = False

                    ' Because of first-match order, only `APERTA` actually reaches this editable
                    ' branch.
                    Case StatusChiamata.APERTA, StatusChiamata.APERTA_SOSPESA, StatusChiamata.INDEFINITO
                        'chiamata editabile

                        Me.ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.SwPostazionePredefinita_internal, Me.LoginUtenteDominioAssociato_internal, Me.DataScadenzaElemento_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.SIP_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        Me.ControlloPostazioneContatto.ControlloReadonly = True
                        Me.ButtonSfogliaPostazioneContatto.Enabled = True

                        ' Show and remove need a real postazione, so they are enabled only when
                        ' the SID is none of `GUID_NULLO`, `GUID_POSTAZIONE_CARICO` or
                        ' `GUID_POSTAZIONE_SCARICO_250`. Example: right after a removal the SID is
                        ' `GUID_NULLO`, so only browse is enabled.
                        If Me.SIDPostazioneContatto <> GUID_NULLO And Me.SIDPostazioneContatto <> GUID_POSTAZIONE_CARICO And Me.SIDPostazioneContatto <> GUID_POSTAZIONE_SCARICO_250 Then
                            Me.ButtonMostraPostazioneContatto.Enabled = True
                            Me.ButtonRimuoviPostazioneContatto.Enabled = True
                        Else
                            Me.ButtonMostraPostazioneContatto.Enabled = False
                            Me.ButtonRimuoviPostazioneContatto.Enabled = False
                        End If


                    ' Every other status is treated as closed to editing, and all buttons are
                    ' disabled.
                    Case Else
                        'chiamata non editabile

                        Me.ControlloPostazioneContatto.CaricaDati(Me.NomeServer_inherited, Me.NomeDatabase_inherited, Me.ConnectionTimeOut_inherited, Me.SIDOrganizzazione_inherited, Me.SwAttivaAggiornamentoAutomatico_internal, Me.SwPublic_internal, Me.SIDTipoPostazione_internal, Me.Prefisso_internal, Me.DescrizionePostazione_internal, Me.Ruolo_internal, Me.MatricolaAziendale_internal, Me.SwPostazionePredefinita_internal, Me.LoginUtenteDominioAssociato_internal, Me.DataScadenzaElemento_internal, Me.ArrayImmagineUtente_internal, Me.eMail_internal, Me.SIP_internal, Me.Telefono_internal, Me.Telefono2_internal, Me.TelefonoMobile_internal, Me.TelefonoFax_internal, Me.TelefonoAbitazione_internal, Me.TelefonoAbitazione2_internal, Me.Dipartimento_internal)
                        Me.ControlloPostazioneContatto.ControlloReadonly = True

                        Me.ButtonSfogliaPostazioneContatto.Enabled = False
                        Me.ButtonMostraPostazioneContatto.Enabled = False
                        Me.ButtonRimuoviPostazioneContatto.Enabled = False

                End Select

                '*******************************************
                ' Disabilita l'aggiornamento
                '*******************************************
                Me.SwControlloDaAggiornare_inherited = False

            End If

        End If

        Me.SwControlloInCaricamento_inherited = False


    End Sub


    '*******************************************************************************
    ' Procedura di caricamento dei dati del controllo.
    '*******************************************************************************
    Private Sub CaricaDatiControllo()

        Dim SqlConnessioneCompleta As SqlConnection
        Dim SqlCommand As SqlCommand
        Dim SqlDataReader As SqlDataReader = Nothing
        Dim SwErroreLocale As Boolean
        Dim MessaggioErroreLocale As String = ""
        Dim Campo As Integer
        Dim StringaSQLLocale As String = ""

        ' With no contact, the fields get fixed defaults and the database is not queried. Note
        ' that the type becomes `GUID_POSTAZIONE_PREDEFINITA`, not `GUID_NULLO`.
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
            Me.DataScadenzaElemento_internal = DATA_DUMMY
            Me.eMail_internal = ""
            Me.SIP_internal = ""
            Me.Dipartimento_internal = ""
            Me.SwPostazionePredefinita_internal = False
            Me.LoginUtenteDominioAssociato_internal = ""
            Me.ArrayImmagineUtente_internal = Nothing
            Exit Sub
        End If

        '*******************************************
        ' apertura connessione col server
        '*******************************************
        SqlConnessioneCompleta = New SqlConnection(Me.LogiXSP_inherited.StringaConnessione(Me.NomeServer_inherited, Me.NomeDatabase_inherited))

        ' A failed open is only recorded. Execution continues, `ExecuteReader` on the unopened
        ' connection then throws and is caught below, and that second message replaces the first
        ' one shown to the user.
        Try

            SqlConnessioneCompleta.Open()

        Catch ex As Exception

            SwErroreLocale = True
            MessaggioErroreLocale = ex.Message

        End Try

        '*******************************************
        ' preparazione stringa SQL
        '*******************************************
        StringaSQLLocale = "Select AttivaAggiornamentoAutomatico, SwPublic, SIDTipoPostazione, MatricolaAziendale, Prefisso, DescrizionePostazione, Ruolo,"
        StringaSQLLocale = StringaSQLLocale & "   Telefono, Telefono2, TelefonoMobile, TelefonoFax, TelefonoAbitazione, TelefonoAbitazione2, DataScadenzaElemento,"
        StringaSQLLocale = StringaSQLLocale & "   EMail, SIP, Dipartimento, SwPostazionePredefinita, suser_sname(SIDUtenteDominioAssociato), ImmagineUtente"
        StringaSQLLocale = StringaSQLLocale & " from Postazioni"
        StringaSQLLocale = StringaSQLLocale & " where SIDOrganizzazione = @SIDOrganizzazione"
        StringaSQLLocale = StringaSQLLocale & "   and SIDPostazione = @SIDPostazione"

        ' The organization and postazione SIDs go in as parameters, not concatenated into the SQL
        ' text.
        SqlCommand = New SqlCommand(StringaSQLLocale, SqlConnessioneCompleta)
        SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_inherited)
        SqlCommand.Parameters.AddWithValue("@SIDPostazione", Me.SIDPostazioneContatto_internal)
        Try
            SqlDataReader = SqlCommand.ExecuteReader()
        Catch ex As Exception
            SwErroreLocale = True
            MessaggioErroreLocale = ex.Message
        End Try

        Try
        If SwErroreLocale = False Then

            With SqlDataReader
                ' If no row matches, only an error message appears and every cached field keeps
                ' the value from the previous load.
                If .HasRows = True Then

                    ' Only the first row is read; `Campo` steps through the columns in the order
                    ' of the SELECT above.
                    .Read()

                    Campo = 0
                    ' A NULL in any column read here without its own `Try` raises an exception
                    ' that leaves the method, after the `Finally` closes the reader and
                    ' connection.
                    Me.SwAttivaAggiornamentoAutomatico_internal = .GetBoolean(Campo)
                    Campo += 1
                    Me.SwPublic_internal = .GetBoolean(Campo)
                    Campo += 1
                    Me.SIDTipoPostazione_internal = .GetGuid(Campo)
                    Campo += 1
                    Me.MatricolaAziendale_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.Prefisso_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.DescrizionePostazione_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.Ruolo_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.Telefono_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.Telefono2_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.TelefonoMobile_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.TelefonoFax_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.TelefonoAbitazione_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.TelefonoAbitazione2_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.DataScadenzaElemento_internal = .GetDateTime(Campo)
                    Campo += 1
                    Me.eMail_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.SIP_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.Dipartimento_internal = .GetString(Campo).Trim()
                    Campo += 1
                    Me.SwPostazionePredefinita_internal = .GetBoolean(Campo)
                    Campo += 1
                    ' `suser_sname` yields NULL when the SID maps to no login. `GetString` then
                    ' throws and the login falls back to an empty string.
                    Try
                        Me.LoginUtenteDominioAssociato_internal = .GetString(Campo).Trim()
                    Catch ex As Exception
                        Me.LoginUtenteDominioAssociato_internal = ""
                    End Try
                    Campo += 1
                    ' A NULL image comes back as `DBNull`. The cast to `Byte()` fails and the
                    ' image is set to `Nothing`, which the embedded panel receives as is.
                    Try
                        Me.ArrayImmagineUtente_internal = CType(.GetValue(Campo), Byte())
                    Catch ex As Exception
                        Me.ArrayImmagineUtente_internal = Nothing
                    End Try

                Else

                    MsgBox(My.Resources.La_postazione_selezionata_non_esiste, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

                End If
            End With

        Else

            MsgBox(MessaggioErroreLocale, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If
        Finally
            ' The reader is `Nothing` when `ExecuteReader` failed, hence the check. The connection
            ' is closed on every exit from the `Try`.
            If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
            SqlConnessioneCompleta.Close()
        End Try

    End Sub


    '###########################################################################
    ' SIDPostazioneContatto - restituisce il SID della postazione selezionata 
    ' per il ruolo di contatto relativa alla chiamata 
    '###########################################################################
    Public ReadOnly Property SIDPostazioneContatto() As Guid
        Get
            ' `RenderizzaControllo` reads this property to decide whether show and remove are
            ' enabled; owners of the control read it to get the chosen contact.
            Return Me.SIDPostazioneContatto_internal
        End Get
    End Property

    '###########################################################################
    ' ControlloPostazione_Load
    '###########################################################################
    Private Sub ControlloPostazioneContatto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

End Class
