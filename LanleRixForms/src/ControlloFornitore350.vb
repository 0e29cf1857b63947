' A Windows Forms user control that shows and edits one supplier of an organization, with its
' attached documents and notes. The host calls CaricaDati, which captures the connection settings,
' the SP helper and the date formats once, stores the organization and supplier identifiers, fills
' the fields from the Fornitori table (or with defaults for a new supplier), and passes the same
' parameters to the documents list. Every field change raises ValoriModificati. Every load ends
' with ValoriSalvati, and so does a save through SPFornitoreCreaOModifica that reports no error,
' so the host can keep a dirty flag. CaricaDati must run before saving or using the document
' buttons, because LogiXSP and the connection settings are only set there.
Imports LanleRix.ModuliComuni.ModuloFunzioni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports System.Data.SqlClient

Public Class ControlloFornitore350

    ''' <summary>
    ''' Raised by each field change handler. This includes the changes CaricaValori makes while
    ''' filling the fields, so a load raises it several times before its final ValoriSalvati.
    ''' </summary>
    Public Event ValoriModificati()
    ''' <summary>
    ''' Raised at the end of every CaricaValori path, including after a connection or query error,
    ''' and after a save that reports no procedure error.
    ''' </summary>
    Public Event ValoriSalvati()

#Region "Variabili private"

#Region "Variabili private (proprietà del controllo)"
    ''' <summary>
    ''' Makes InizializzaControllo run its body only on the first CaricaDati call. Later calls keep
    ''' the first server, database, timeout and formats in these fields.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False

    ''' <summary>
    ''' Connection settings kept for the load query, the save procedure and the attach button.
    ''' </summary>
    Private NomeServer As String
    Private NomeDatabase As String
    Private ConnectionTimeOut As Short

    ''' <summary>
    ''' When mSIDFornitore equals GUID_NULLO, CaricaValori treats the supplier as new and shows
    ''' defaults without querying the database.
    ''' </summary>
    Private mSIDOrganizzazione As Guid
    Private mSIDFornitore As Guid
#End Region

    ''' <summary>
    ''' Created once with the timeout. It builds the connection string and runs the save procedure,
    ''' then exposes ErroreProcedura and DescrizioneErrore for the caller to check.
    ''' </summary>
    Private LogiXSP As SP
    Private ChiaviRegistro As ChiaviRegistro

#Region "Formati locali"
    ''' <summary>
    ''' Read from ChiaviRegistro at initialization. Only FormatoDataOraLunga is used here, for the
    ''' creation and modification timestamps.
    ''' </summary>
    Private FormatoDataOraLunga As String
    Private FormatoDataOraBreve As String
    Private FormatoDataLunga As String
    Private FormatoDataBreve As String
#End Region

#End Region

#Region "Funzioni private"

    ''' <summary>
    ''' The parameters shadow the fields of the same name, which is why the assignments below use
    ''' Me.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String, _
                                        ByVal NomeDatabase As String, _
                                        ByVal ConnectionTimeOut As Short)

        If SwControlloInizializzato = False Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            LogiXSP = New SP(ConnectionTimeOut)

            ChiaviRegistro = New ChiaviRegistro
            FormatoDataOraLunga = ChiaviRegistro.FormatoDataOraLunga
            FormatoDataOraBreve = ChiaviRegistro.FormatoDataOraBreve
            FormatoDataLunga = ChiaviRegistro.FormatoDataLunga
            FormatoDataBreve = ChiaviRegistro.FormatoDataBreve

        End If

    End Sub

#End Region

#Region "Funzioni pubbliche"

    ''' <summary>
    ''' Initialization must come first, because CaricaValori uses LogiXSP and FormatoDataOraLunga.
    ''' The identifiers must be stored before CaricaValori reads them.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short, _
                            ByVal SIDOrganizzazione As Guid, _
                            ByVal SIDFornitore As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        Me.mSIDOrganizzazione = SIDOrganizzazione
        Me.mSIDFornitore = SIDFornitore

        CaricaValori()
        ' The documents list gets the arguments as passed, not the stored fields, so after a
        ' second call it may use different connection values from this control.
        ElencoDocumentiFornitore.CaricaDocumentiFornitore(NomeServer, NomeDatabase, ConnectionTimeOut, _
                                                            SIDOrganizzazione, SIDFornitore)

    End Sub

#End Region

    ''' <summary>
    ''' Localizes the texts, caps the input lengths, makes the labels transparent and fixes the tab
    ''' order.
    ''' </summary>
    Private Sub ControlloFornitore350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' MaxLength only limits what the user types. Text assigned by CaricaValori is not cut, and
        ' the save trims the text but does not shorten it.
        TextBoxDescrizioneFornitore.MaxLength = 100
        TextBoxIndirizzo.MaxLength = 255
        TextBoxTelefono.MaxLength = 20
        TextBoxEMail.MaxLength = 100
        TextBoxSitoWeb.MaxLength = 255
        TextBoxNoteFornitore.MaxLength = 32767

        ' Rendo trasparenti le label..
        LabelDescrizioneFornitore.BackColor = Color.Transparent
        LabelIndirizzo.BackColor = Color.Transparent
        LabelTelefono.BackColor = Color.Transparent
        LabelEMail.BackColor = Color.Transparent
        LabelSitoWeb.BackColor = Color.Transparent
        LabelNoteFornitore.BackColor = Color.Transparent

        LabelDescrizioneCreazione.BackColor = Color.Transparent
        LabelDescrizioneUltimaModifica.BackColor = Color.Transparent

        ' Stabilizzazione dell'ordine di tabulazione dei controlli
        Dim IndiceTabulazione As Integer = 0
        ' Indices start at 0 and rise by one in this list order, overriding designer values. To
        ' insert a control, add it at its place with another increment.
        CheckBoxDisabilitato.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxDescrizioneFornitore.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxIndirizzo.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxTelefono.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxEMail.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxSitoWeb.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonApriSitoWeb.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ElencoDocumentiFornitore.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonAllega.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        ButtonElimina.TabIndex = IndiceTabulazione
        IndiceTabulazione = IndiceTabulazione + 1
        TextBoxNoteFornitore.TabIndex = IndiceTabulazione


    End Sub

    ''' <summary>
    ''' For a new supplier this field holds the placeholder description, so the user starts by
    ''' replacing it.
    ''' </summary>
    Public Sub SetFocusIniziale()

        TextBoxDescrizioneFornitore.Focus()

    End Sub

    ' ------------------------------------------------------------
    ' ** OK Multylingua
    ' ------------------------------------------------------------
    Public Sub GlobalizzaControlli()

        ' -- Titoli pagine
        TabPageDati.Text = My.Resources.Dati_del_fornitore
        TabPageDocumenti.Text = My.Resources.Documenti
        TabPageNote.Text = My.Resources.Note

        ' -- Dati --

        ' Caselle di controllo
        CheckBoxDisabilitato.Text = My.Resources.Il_fornitore_è_disabilitato

        ' Label
        LabelDescrizioneFornitore.Text = My.Resources.Descrizione_del_fornitore
        LabelIndirizzo.Text = My.Resources.Indirizzo
        LabelTelefono.Text = My.Resources.Telefono
        LabelEMail.Text = My.Resources.eMail
        LabelSitoWeb.Text = My.Resources.Sito_web

        ' -- Note --
        LabelNoteFornitore.Text = My.Resources.Note

        LabelDescrizioneCreazione.Text = My.Resources.Creazione
        LabelDescrizioneUltimaModifica.Text = My.Resources.Ultima_modifica

    End Sub


    ' ------------------------------------------------------------
    ' ** OK Multylingua
    ' ------------------------------------------------------------
    Private Sub CaricaValori()

        ' Column index into the reader, advanced after each read. It must follow the order of the
        ' select list.
        Dim Puntatore As Integer

        Dim Comando As SqlCommand
        Dim Connessione As SqlConnection

        Dim ReaderDittaDichiarante As SqlDataReader = Nothing

        Dim Stringa As String = ""

        ' Set by a failed open or a failed query. The later steps check it and skip the work, but
        ' the final event is still raised.
        Dim SwErrore As Boolean = False

        If mSIDFornitore = GUID_NULLO Then
            ' For a new supplier, the documents list and its buttons are disabled, and the fields
            ' are reset to defaults.
            ElencoDocumentiFornitore.Enabled = False
            ButtonAllega.Enabled = False
            ButtonElimina.Enabled = False

            CheckBoxDisabilitato.Checked = False
            ' The placeholder comes from resources. Setting it raises ValoriModificati like a user
            ' edit.
            TextBoxDescrizioneFornitore.Text = My.Resources.Nuovo_fornitore
            TextBoxIndirizzo.Text = ""
            TextBoxTelefono.Text = ""
            TextBoxEMail.Text = ""
            TextBoxSitoWeb.Text = ""
            TextBoxNoteFornitore.Text = ""
            ButtonApriSitoWeb.Enabled = False

            ' -- Note
            LabelDataCreazione.Text = Format(Now, FormatoDataOraLunga)
            LabelOperatoreCreazione.Text = Environment.UserDomainName & "\" & Environment.UserName
            LabelDataUltimaModifica.Text = Format(Now, FormatoDataOraLunga)
            LabelOperatoreUltimaModifica.Text = Environment.UserDomainName & "\" & Environment.UserName

        Else

            Connessione = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
            ' If the connection fails, the error is shown, the fields keep what they already
            ' showed, and ValoriSalvati is still raised at the end.
            Try
                Connessione.Open()
            Catch ex As Exception
                SwErrore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not SwErrore Then
                ' suser_sname turns the stored operator SIDs into login names. The reader indices
                ' are 0 description, 1 SwDisabled, 2 to 6 address, phone, e-mail, site and notes,
                ' 7 creator, 8 creation date, 9 modifier, 10 modification date.
                Stringa = "select DescrizioneFornitore, SwDisabled, Indirizzo, Telefono, eMail, SitoWeb, NoteFornitore," & _
                    "   suser_sname(SIDOperatoreCreazione), DataCreazione, suser_sname(SIDOperatoreModifica), DataModifica"

                Stringa = Stringa & " from Fornitori"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa = Stringa & "   and SIDFornitore = @SIDFornitore"

                Comando = New SqlCommand(Stringa, Connessione)
                ' Both identifiers are sent as parameters, so the query text stays fixed.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", mSIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDFornitore", mSIDFornitore)

                Try
                    ReaderDittaDichiarante = Comando.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not SwErrore Then

                    With ReaderDittaDichiarante
                        ' If no row matches, the fields keep whatever they showed before. Only the
                        ' first row is read.
                        If .HasRows Then
                            .Read()

                            Puntatore = 0

                            TextBoxDescrizioneFornitore.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            CheckBoxDisabilitato.Checked = .GetBoolean(Puntatore)
                            Puntatore = Puntatore + 1

                            TextBoxIndirizzo.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            TextBoxTelefono.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            TextBoxEMail.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            TextBoxSitoWeb.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            TextBoxNoteFornitore.Text = .GetString(Puntatore).Trim
                            Puntatore = Puntatore + 1

                            ' suser_sname gives NULL when a SID has no login, and GetString then
                            ' throws. The Try blocks turn that into "---\---" for operators and an
                            ' empty text for dates.
                            Try
                                LabelOperatoreCreazione.Text = .GetString(Puntatore)
                            Catch ex As Exception
                                LabelOperatoreCreazione.Text = "---\---"
                            End Try

                            Puntatore = Puntatore + 1

                            Try
                                LabelDataCreazione.Text = Format(.GetDateTime(Puntatore), FormatoDataOraLunga)
                            Catch ex As Exception
                                LabelDataCreazione.Text = ""
                            End Try
                            Puntatore = Puntatore + 1

                            Try
                                LabelOperatoreUltimaModifica.Text = .GetString(Puntatore).Trim
                            Catch ex As Exception
                                LabelOperatoreUltimaModifica.Text = "---\---"
                            End Try

                            Puntatore = Puntatore + 1

                            Try
                                LabelDataUltimaModifica.Text = Format(.GetDateTime(Puntatore), FormatoDataOraLunga)
                            Catch ex As Exception
                                LabelDataUltimaModifica.Text = ""
                            End Try

                        End If
                        ' The reader is closed before the connection, which is closed only on
                        ' paths where Open succeeded.
                        .Close()
                    End With


                End If

                Connessione.Close()

            End If

        End If

        RaiseEvent ValoriSalvati()

    End Sub

    ''' <summary>
    ''' Saves the trimmed field values, plus the default contract, priority type and coverage type
    ''' taken from resources. It returns True when the procedure reports no error; on error it shows
    ''' the description and raises no event.
    ''' </summary>
    Public Function SPFornitoreCreaOModifica() As Boolean

        LogiXSP.SPFornitoreCreaOModifica(NomeServer, NomeDatabase, False, mSIDOrganizzazione, mSIDFornitore, _
                                TextBoxDescrizioneFornitore.Text.Trim, CheckBoxDisabilitato.Checked, _
                                TextBoxIndirizzo.Text.Trim, TextBoxTelefono.Text.Trim, TextBoxEMail.Text.Trim, _
                                TextBoxSitoWeb.Text.Trim, TextBoxNoteFornitore.Text.Trim, My.Resources.Contratto_predefinito, My.Resources.Tipo_priorità_predefinito, _
                                My.Resources.Tipo_copertura_predefinito)

        If Not LogiXSP.ErroreProcedura Then
            RaiseEvent ValoriSalvati()
        Else
            MsgBox(LogiXSP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

        Return Not LogiXSP.ErroreProcedura

    End Function

    ''' <summary>
    ''' This handler and the TextChanged handlers below only forward the change to the host,
    ''' including changes made by code.
    ''' </summary>
    Private Sub CheckBoxDisabilitato_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxDisabilitato.CheckedChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxDescrizioneFornitore_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDescrizioneFornitore.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxIndirizzo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxIndirizzo.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxTelefono_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxTelefono.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxEMail_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxEMail.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    Private Sub TextBoxSitoWeb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSitoWeb.TextChanged
        RaiseEvent ValoriModificati()

        ' The open button follows the trimmed site text, e.g. "  " leaves it disabled.
        If TextBoxSitoWeb.Text.Trim <> "" Then
            ButtonApriSitoWeb.Enabled = True
        Else
            ButtonApriSitoWeb.Enabled = False
        End If

    End Sub

    Private Sub TextBoxNoteFornitore_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxNoteFornitore.TextChanged
        RaiseEvent ValoriModificati()
    End Sub

    ''' <summary>
    ''' Returns the text untrimmed, unlike the value sent by the save.
    ''' </summary>
    Public ReadOnly Property DescrizioneFornitore() As String
        Get
            Return TextBoxDescrizioneFornitore.Text
        End Get
    End Property

    ''' <summary>
    ''' Reflects the check box as currently shown, whether saved or not.
    ''' </summary>
    Public ReadOnly Property SwDisabled() As Boolean
        Get
            Return CheckBoxDisabilitato.Checked
        End Get
    End Property

    Private Sub ButtonApriSitoWeb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonApriSitoWeb.Click

        ' The site is opened through the shell only when IndirizzoSitoWeb accepts the text, so a
        ' malformed entry does nothing.
        If TextBoxSitoWeb.Text.Trim <> "" Then
            Dim Indirizzo As Uri = IndirizzoSitoWeb(TextBoxSitoWeb.Text.Trim)
            If Indirizzo IsNot Nothing Then
                System.Diagnostics.Process.Start(Indirizzo.AbsoluteUri)
            End If
        End If

    End Sub

    Private Function IndirizzoSitoWeb(ByVal Testo As String) As Uri
        Dim Indirizzo As Uri = Nothing
        If Uri.TryCreate(Testo, UriKind.Absolute, Indirizzo) AndAlso _
            (Indirizzo.Scheme = Uri.UriSchemeHttp OrElse Indirizzo.Scheme = Uri.UriSchemeHttps) Then
            Return Indirizzo
        End If
        If Uri.TryCreate("http://" & Testo, UriKind.Absolute, Indirizzo) AndAlso _
            Indirizzo.Scheme = Uri.UriSchemeHttp AndAlso Indirizzo.Host <> "" Then
            Return Indirizzo
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Uses the stored identifiers, so it relies on CaricaDati having run. For a new supplier the
    ''' button is disabled.
    ''' </summary>
    Private Sub ButtonAllega_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllega.Click
        ElencoDocumentiFornitore.AggiungiDocumentoAFornitore(NomeServer, NomeDatabase, ConnectionTimeOut, _
                                                                mSIDOrganizzazione, mSIDFornitore)
    End Sub

    Private Sub ButtonElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonElimina.Click
        ' The documents list decides which document is selected and how it is removed.
        ElencoDocumentiFornitore.EliminaDocumentoSelezionatoDaFornitore()
    End Sub

    ''' <summary>
    ''' Expose the identifiers stored by the last CaricaDati call. GUID_NULLO for the supplier means
    ''' it is not yet saved.
    ''' </summary>
    Public ReadOnly Property SIDOrganizzazione() As Guid
        Get
            Return mSIDOrganizzazione
        End Get
    End Property

    Public ReadOnly Property SIDFornitore() As Guid
        Get
            Return mSIDFornitore
        End Get
    End Property

End Class
