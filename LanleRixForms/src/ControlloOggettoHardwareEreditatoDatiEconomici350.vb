''' <summary>
''' Shows and edits the purchase and warranty data of one hardware item: document number and date,
''' purchase supplier, warranty length and start date, and the recorded asset tag, serial numbers
''' and UUID next to the detected values. CaricaDati must run first. It fills every field while
''' SwControlloInCaricamento_inherited is True, so the change handlers stay silent, and then asks
''' for rendering. RenderizzaControllo then builds the supplier list from the database and the
''' warranty label, once per load. After that, each user edit goes through a change handler that
''' refreshes the mismatch highlight or the warranty label and calls
''' EseguiEventoClasseBase_ValoriModificati. The read-only properties return the edited values
''' straight from the controls, except the supplier, which comes from SIDFornitoreAcquisto_internal
''' as kept up to date by the combo selection.
''' </summary>
Public Class ControlloOggettoHardwareEreditatoDatiEconomici350

    Inherits _ControlloOggettoGenerico350

    ''' <summary>
    ''' Hardware key passed to CaricaDati. When it equals GUID_NULLO, the detected-value row is
    ''' hidden and the three ControllaImpostazioni checks change nothing.
    ''' </summary>
    Dim SIDHardware_internal As Guid
    ''' <summary>
    ''' Supplier key. CaricaDati seeds it, CaricaComboBoxFornitoriAcquisto uses it to preselect an
    ''' item, SelectedIndexChanged updates it after loading, and the SIDFornitoreAcquisto property
    ''' returns it.
    ''' </summary>
    Dim SIDFornitoreAcquisto_internal As Guid

    ''' <summary>
    ''' Must be called before the control shows anything meaningful, because RenderizzaControllo
    ''' only shows the "not initialised" label until SwDatiCaricati_inherited is True. Calling it
    ''' again reloads all fields and forces a fresh render.
    ''' </summary>
    Public Sub CaricaDati(ByVal NomeServer As String, _
                            ByVal NomeDatabase As String, _
                            ByVal ConnectionTimeOut As Short, _
                            ByVal SIDOrganizzazione As Guid, _
                            ByVal SIDHardware As Guid, _
                            ByVal NumeroBolla As String, _
                            ByVal DataBolla As Date, _
                            ByVal SIDFornitoreAcquisto As Guid, _
                            ByVal DurataGaranziaMesi As Byte, _
                            ByVal DataDecorrenzaGaranzia As Date, _
                            ByVal Matricola As String, _
                            ByVal SerialNumber As String, _
                            ByVal SerialNumber2 As String, _
                            ByVal UUID As Guid, _
                            ByVal MatricolaRilevata As String, _
                            ByVal SerialNumberRilevato As String, _
                            ByVal UUIDRilevato As Guid)

        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)
        ' SwControlloRenderizzato_inherited is reset to False so that the next RenderizzaControllo
        ' rebuilds the supplier combo and the warranty label for the new data, even if it rendered
        ' earlier.
        SwControlloInCaricamento_inherited = True
        SwDatiCaricati_inherited = True
        SwControlloRenderizzato_inherited = False
        SIDOrganizzazione_inherited = SIDOrganizzazione

        SIDHardware_internal = SIDHardware
        ' Without a hardware key there is nothing detected to compare against, so the detected
        ' values and their align buttons are hidden altogether.
        If SIDHardware = GUID_NULLO Then
            LabelDescrizioneMatricolaRilevata.Hide()
            TextBoxMatricolaRilevata.Hide()
            ButtonCopiaMatricola.Hide()
            LabelDescrizioneSerialNumberRilevato.Hide()
            TextBoxSerialNumberRilevato.Hide()
            ButtonCopiaSerialNumber.Hide()
            LabelDescrizioneUUIDRilevato.Hide()
            TextBoxUUIDRilevato.Hide()
            ButtonCopiaUUID.Hide()
        End If

        TextBoxNumeroBolla.Text = NumeroBolla
        ' The date is shown in the custom short format from the base class. Both calendars are
        ' filled the same way, and their Valore is read back by the properties.
        CalendarioPersonalizzatoDataBolla.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_inherited, "", DataBolla)

        SIDFornitoreAcquisto_internal = SIDFornitoreAcquisto
        ' Byte converts implicitly to text, so the box starts with a value in the range 0 to 255.
        TextBoxDurataGaranziaMesi.Text = DurataGaranziaMesi
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.SetValue(DateTimePickerFormat.Custom, FormatoDataBreve_inherited, "", DataDecorrenzaGaranzia)

        TextBoxMatricola.Text = Matricola
        TextBoxSerialNumber.Text = SerialNumber
        TextBoxSerialNumber2.Text = SerialNumber2
        ' GUID_NULLO is shown as an empty box. The UUID property turns empty text back into
        ' GUID_NULLO, so the value round-trips unchanged.
        If UUID <> GUID_NULLO Then
            TextBoxUUID.Text = UUID.ToString
        Else
            TextBoxUUID.Text = ""
        End If

        TextBoxMatricolaRilevata.Text = MatricolaRilevata
        TextBoxSerialNumberRilevato.Text = SerialNumberRilevato
        If UUIDRilevato <> GUID_NULLO Then
            TextBoxUUIDRilevato.Text = UUIDRilevato.ToString
        Else
            TextBoxUUIDRilevato.Text = ""
        End If

        ' These checks run only after both the recorded and the detected boxes are filled, because
        ' they compare the two. During loading the TextChanged handlers skip them.
        ControllaImpostazioniTextBoxMatricola()
        ControllaImpostazioniTextBoxSerialNumber()
        ControllaImpostazioniTextBoxSerialNumber2()
        ControllaImpostazioniTextBoxUUID()

        ' The loading flag is cleared before rendering. A render requested earlier through
        ' SwControlloDaRenderizzare_inherited is carried out now that the data exists.
        SwControlloInCaricamento_inherited = False
        If SwControlloDaRenderizzare_inherited Then RenderizzaControllo()

    End Sub

    ''' <summary>
    ''' Shows the "not initialised" label until data is loaded. With data, the first call after
    ''' CaricaDati computes the warranty label without the future-date warning and fills the
    ''' supplier combo from the database. The loading flag is held for the whole call, so filling
    ''' the combo neither overwrites SIDFornitoreAcquisto_internal nor raises the modified event.
    ''' </summary>
    Public Overrides Sub RenderizzaControllo()

        MyBase.RenderizzaControllo()
        SwControlloInCaricamento_inherited = True
        If Not SwDatiCaricati_inherited Then
            LabelControlloNonInizializzato.Visible = True
        Else
            LabelControlloNonInizializzato.Visible = False
            If Not SwControlloRenderizzato_inherited Then
                SwControlloRenderizzato_inherited = True

                If SwDebug Then MsgBox("Render! " & Me.Name)

                ' Passing False suppresses the future-date warning, because the user has not
                ' edited anything yet.
                MostraScadenzaGaranzia(Val(TextBoxDurataGaranziaMesi.Text), CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore, False)
                CaricaComboBoxFornitoriAcquisto()
            End If
        End If
        SwControlloInCaricamento_inherited = False

    End Sub

    ''' <summary>
    ''' After the base class sets its focus, the cursor lands on the warranty months box.
    ''' </summary>
    Public Overrides Sub SetFocusIniziale()

        MyBase.SetFocusIniziale()
        TextBoxDurataGaranziaMesi.Focus()

    End Sub

    ''' <summary>
    ''' On load, it applies the localised captions, makes the description labels transparent over
    ''' their container, and assigns a fixed tab order.
    ''' </summary>
    Private Sub ControlloEreditatoPostazioneDatiRentador350_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelDescrizioneNumeroBolla.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneDataBolla.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneFornitoreAcquisto.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneDurataGaranziaMesi.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneDataDecorrenzaGaranzia.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMatricola.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneSerialNumber.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneSerialNumber2.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneUUID.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneMatricolaRilevata.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneSerialNumberRilevato.BackColor = System.Drawing.Color.Transparent
        LabelDescrizioneUUIDRilevato.BackColor = System.Drawing.Color.Transparent

        ' The counter gives sixteen consecutive indices, 0 to 15: the document fields first, then
        ' the warranty group, the recorded identifiers, the detected identifiers and finally the
        ' three align buttons.
        Dim SubIndice As Integer = 0
        TextBoxNumeroBolla.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        CalendarioPersonalizzatoDataBolla.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        ImageComboBoxFornitoriAcquisto.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        GroupBoxGaranzia.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxDurataGaranziaMesi.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        CalendarioPersonalizzatoDataDecorrenzaGaranzia.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxMatricola.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxSerialNumber.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxSerialNumber2.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxUUID.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxMatricolaRilevata.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxSerialNumberRilevato.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        TextBoxUUIDRilevato.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        ButtonCopiaMatricola.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        ButtonCopiaSerialNumber.TabIndex = SubIndice
        SubIndice = SubIndice + 1
        ButtonCopiaUUID.TabIndex = SubIndice

    End Sub

    ''' <summary>
    ''' Captions come from the resource strings. The second serial number reuses the serial number
    ''' caption with " (2)" appended, and all three align buttons share one caption.
    ''' </summary>
    Private Sub GlobalizzaControlli()

        LabelDescrizioneNumeroBolla.Text = My.Resources.Resources.Numero_documento
        LabelDescrizioneDataBolla.Text = My.Resources.Resources.Data_documento
        LabelDescrizioneFornitoreAcquisto.Text = My.Resources.Resources.Fornitore_acquisto

        GroupBoxGaranzia.Text = My.Resources.Resources.Garanzia
        LabelDescrizioneDurataGaranziaMesi.Text = My.Resources.Resources.Mesi
        LabelDescrizioneDataDecorrenzaGaranzia.Text = My.Resources.Resources.Decorrenza_garanzia

        LabelDescrizioneMatricola.Text = My.Resources.Resources.Asset_tag
        LabelDescrizioneMatricolaRilevata.Text = My.Resources.Resources.Asset_tag_rilevato
        LabelDescrizioneSerialNumber.Text = My.Resources.Resources.Serial_number
        LabelDescrizioneSerialNumber2.Text = My.Resources.Resources.Serial_number & " (2)"
        LabelDescrizioneSerialNumberRilevato.Text = My.Resources.Resources.Serial_number_rilevato
        LabelDescrizioneUUID.Text = My.Resources.Resources.UUID
        LabelDescrizioneUUIDRilevato.Text = My.Resources.Resources.UUID_rilevato

        ButtonCopiaMatricola.Text = My.Resources.Resources.Allinea_valori
        ButtonCopiaSerialNumber.Text = My.Resources.Resources.Allinea_valori
        ButtonCopiaUUID.Text = My.Resources.Resources.Allinea_valori

    End Sub

    ''' <summary>
    ''' When the control edits several objects at once, the identifiers that belong to a single item
    ''' are disabled along with their align buttons. Purchase and warranty fields stay editable.
    ''' </summary>
    Public Overrides Property ControlloMultioggetto() As Boolean
        Get
            ControlloMultioggetto = MyBase.ControlloMultioggetto
        End Get
        Set(ByVal value As Boolean)
            MyBase.ControlloMultioggetto = value
            TextBoxMatricola.Enabled = Not value
            TextBoxSerialNumber.Enabled = Not value
            TextBoxSerialNumber2.Enabled = Not value
            TextBoxUUID.Enabled = Not value
            ButtonCopiaMatricola.Enabled = Not value
            ButtonCopiaSerialNumber.Enabled = Not value
            ButtonCopiaUUID.Enabled = Not value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the supplier combo. Index 0 is always the "supplier not defined" entry, tagged
    ''' GUID_SISTEMA. The organisation's suppliers follow in description order, and the query
    ''' excludes GUID_SISTEMA so it does not appear twice. An item is selected only when its tag
    ''' equals SIDFornitoreAcquisto_internal. If nothing matches, no supplier is selected.
    ''' </summary>
    Private Sub CaricaComboBoxFornitoriAcquisto()

        Dim ConnessioneDB As SqlClient.SqlConnection
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader = Nothing
        Dim SwDBKO As Boolean = False
        Dim SQLEsame As String = ""
        Dim SIDFornitoreLetto As Guid
        Dim DescrizioneFornitoreLetto As String = ""
        Dim ImageItem As ImageControls.ImageControlItem
        Dim Indice As Integer = 0

        ImageComboBoxFornitoriAcquisto.Clear()

        ' Aggiungiamo i fornitori permessi.
        ' Fornitore non definito.
        ImageItem = New ImageControls.ImageControlItem
        ' The icon is looked up by key through IndexOfKey, so the same supplier image is shared by
        ' every entry.
        ImageItem.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
        ImageItem.Text = My.Resources.Fornitore_non_definito
        ImageItem.Tag = GUID_SISTEMA
        ImageComboBoxFornitoriAcquisto.AddItem(ImageItem)
        ' Indice is still 0 here, the position of the entry just added.
        If SIDFornitoreAcquisto_internal = GUID_SISTEMA Then ImageComboBoxFornitoriAcquisto.SelectedIndex = Indice

        ' The connection string is built from the server and database names saved by
        ' InizializzaControllo.
        ConnessioneDB = New SqlClient.SqlConnection(LogiXSP_inherited.StringaConnessione(NomeServer_inherited, NomeDatabase_inherited))
        Try
            ' A failed open only sets SwDBKO. The else branch at the end then shows the
            ' access-denied entry instead of the list.
            ConnessioneDB.Open()
        Catch ex As Exception
            SwDBKO = True
        End Try

        If Not SwDBKO Then
            ' Database rows start at combo position 1. For example, if the stored supplier is the
            ' third row read, Indice is 3 when it matches, and that item is selected.
            Indice = Indice + 1

            SQLEsame = "Select SIDFornitore, DescrizioneFornitore"
            SQLEsame = SQLEsame & " from Fornitori"
            SQLEsame = SQLEsame & " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLEsame = SQLEsame & "   and SIDFornitore <> @SIDFornitoreSistema"
            SQLEsame = SQLEsame & " order by DescrizioneFornitore"

            ' Reading the rows uses column 0 as the key and column 1 as the text, in the same
            ' order as the select list above.
            SwDBKO = False
            ComandoSQL = New SqlClient.SqlCommand(SQLEsame, ConnessioneDB)
            ComandoSQL.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_inherited)
            ComandoSQL.Parameters.AddWithValue("@SIDFornitoreSistema", GUID_SISTEMA)
            Try
                Lettore = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                SwDBKO = True
            End Try

            If Not SwDBKO Then
                With Lettore
                    If .HasRows Then
                        While .Read
                            SIDFornitoreLetto = .GetGuid(0)
                            ' The description is trimmed before display, so padded database text
                            ' does not show trailing blanks.
                            DescrizioneFornitoreLetto = Trim(.GetString(1))

                            ImageItem = New ImageControls.ImageControlItem
                            ImageItem.Image = Icone_inherited.ImageListDinamica.Images.Item(Icone_inherited.ImageListDinamica.Images.IndexOfKey(Icone_inherited.IMMAGINE_FORNITORE))
                            ImageItem.Text = DescrizioneFornitoreLetto
                            ImageItem.Tag = SIDFornitoreLetto
                            ImageComboBoxFornitoriAcquisto.AddItem(ImageItem)
                            If SIDFornitoreLetto = SIDFornitoreAcquisto_internal Then ImageComboBoxFornitoriAcquisto.SelectedIndex = Indice

                            Indice = Indice + 1
                        End While
                    End If
                    ' The reader is closed before the connection is closed at the end of this
                    ' branch.
                    .Close()
                End With
            Else
                ' If the query fails, an access-denied entry tagged with the current supplier is
                ' added and the combo is disabled, so the user cannot pick another supplier.
                ' Because this runs inside RenderizzaControllo with the loading flag set,
                ' SIDFornitoreAcquisto_internal keeps its loaded value.
                ImageItem = New ImageControls.ImageControlItem
                ImageItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FORNITORE_VIETATO)
                ImageItem.Text = My.Resources.ACCESSO_NEGATO
                ImageItem.Tag = SIDFornitoreAcquisto_internal
                ImageComboBoxFornitoriAcquisto.AddItem(ImageItem)
                ImageComboBoxFornitoriAcquisto.SelectedIndex = 0

                ImageComboBoxFornitoriAcquisto.Enabled = False
            End If
            ConnessioneDB.Close()
        Else
            ' Same fallback as a failed query, used when the connection could not be opened.
            ImageItem = New ImageControls.ImageControlItem
            ImageItem.Image = Icone_inherited.ImageListDinamica.Images(Icone_inherited.IMMAGINE_FORNITORE_VIETATO)
            ImageItem.Text = My.Resources.ACCESSO_NEGATO
            ImageItem.Tag = SIDFornitoreAcquisto_internal
            ImageComboBoxFornitoriAcquisto.AddItem(ImageItem)
            ImageComboBoxFornitoriAcquisto.SelectedIndex = 0

            ImageComboBoxFornitoriAcquisto.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Computes the expiry as start date plus DurataMesi months and writes the warranty label.
    ''' DATA_DUMMY as the start date means there is no warranty. The comparison with today is
    ''' strict, so an expiry falling today counts as expired.
    ''' </summary>
    Private Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As Date, ByVal SwMostraDataFutura As Boolean)

        Dim DataScadenzaGaranzia As Date

        If DataDecorrenza <> DATA_DUMMY Then
            ' The future-date warning appears only on user edits (SwMostraDataFutura True) and
            ' only when the start date is after today.
            If SwMostraDataFutura And DataDecorrenza > Date.Today Then MsgBox(My.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)

            ' DateAdd clamps to the end of the month. For example, 31 January 2020 plus 1 month
            ' gives 29 February 2020.
            DataScadenzaGaranzia = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)
            ' A future expiry is shown in red as "under warranty until". This also covers 0 months
            ' with a future start date, because the expiry then equals that start date.
            If DataScadenzaGaranzia > Date.Today Then
                LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenzaGaranzia, ChiaviRegistro_inherited.FormatoDataLunga)
                LabelGaranzia.ForeColor = Drawing.Color.Red
            Else
                ' For a past expiry, 0 months means no warranty was ever given, so "not present"
                ' is shown instead of an expiry date.
                If DurataMesi > 0 Then
                    LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenzaGaranzia, ChiaviRegistro_inherited.FormatoDataLunga)
                Else
                    LabelGaranzia.Text = My.Resources.Garanzia_non_presente
                End If

                LabelGaranzia.ForeColor = Drawing.Color.Black
            End If
        Else
            LabelGaranzia.Text = My.Resources.Garanzia_non_presente
            LabelGaranzia.ForeColor = Drawing.Color.Black
        End If

    End Sub

    ''' <summary>
    ''' Highlights the recorded asset tag in yellow and enables its align button when it differs
    ''' from the detected one. The comparison ignores surrounding blanks and letter case, so "abc "
    ''' equals "ABC". With an empty detected value the box returns to the normal window colour.
    ''' </summary>
    Private Sub ControllaImpostazioniTextBoxMatricola()

        If SIDHardware_internal <> GUID_NULLO Then
            If TextBoxMatricolaRilevata.Text.Trim <> "" Then
                If TextBoxMatricola.Text.Trim.ToUpper <> TextBoxMatricolaRilevata.Text.Trim.ToUpper Then
                    TextBoxMatricola.BackColor = Drawing.Color.Yellow
                    ButtonCopiaMatricola.Enabled = True
                Else
                    TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window
                    ButtonCopiaMatricola.Enabled = False
                End If
            Else
                TextBoxMatricola.BackColor = System.Drawing.SystemColors.Window
                ButtonCopiaMatricola.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same rule as the asset tag check, applied to the first serial number and its detected value.
    ''' </summary>
    Private Sub ControllaImpostazioniTextBoxSerialNumber()

        If SIDHardware_internal <> GUID_NULLO Then
            If TextBoxSerialNumberRilevato.Text.Trim <> "" Then
                If TextBoxSerialNumber.Text.Trim.ToUpper <> TextBoxSerialNumberRilevato.Text.Trim.ToUpper Then
                    TextBoxSerialNumber.BackColor = Drawing.Color.Yellow
                    ButtonCopiaSerialNumber.Enabled = True
                Else
                    TextBoxSerialNumber.BackColor = System.Drawing.SystemColors.Window
                    ButtonCopiaSerialNumber.Enabled = False
                End If
            Else
                TextBoxSerialNumber.BackColor = System.Drawing.SystemColors.Window
                ButtonCopiaSerialNumber.Enabled = False
            End If
        End If

    End Sub

    Private Sub ControllaImpostazioniTextBoxSerialNumber2()

    End Sub

    ''' <summary>
    ''' Same rule, applied to the UUID texts. They are compared as text, so the detected value is
    ''' upper-cased the same way before comparing.
    ''' </summary>
    Private Sub ControllaImpostazioniTextBoxUUID()

        If SIDHardware_internal <> GUID_NULLO Then
            If TextBoxUUIDRilevato.Text.Trim <> "" Then
                If TextBoxUUID.Text.Trim.ToUpper <> TextBoxUUIDRilevato.Text.Trim.ToUpper Then
                    TextBoxUUID.BackColor = Drawing.Color.Yellow
                    ButtonCopiaUUID.Enabled = True
                Else
                    TextBoxUUID.BackColor = System.Drawing.SystemColors.Window
                    ButtonCopiaUUID.Enabled = False
                End If
            Else
                TextBoxUUID.BackColor = System.Drawing.SystemColors.Window
                ButtonCopiaUUID.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Every change handler checks the loading flag, so the values written by CaricaDati and
    ''' RenderizzaControllo never raise the modified event.
    ''' </summary>
    Private Sub TextBoxNumeroBolla_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxNumeroBolla.TextChanged

        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged

        If Not SwControlloInCaricamento_inherited Then EseguiEventoClasseBase_ValoriModificati()

    End Sub

    Private Sub ImageComboBoxFornitoriAcquisto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFornitoriAcquisto.Load

    End Sub

    ''' <summary>
    ''' The selected item's Tag holds the supplier key. When nothing is selected, SelectedItem is
    ''' Nothing, the Tag access throws, and the key falls back to GUID_NULLO.
    ''' </summary>
    Private Sub ImageComboBoxFornitoriAcquisto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboBoxFornitoriAcquisto.SelectedIndexChanged

        If Not SwControlloInCaricamento_inherited Then
            Try
                SIDFornitoreAcquisto_internal = ImageComboBoxFornitoriAcquisto.SelectedItem.Tag
            Catch ex As Exception
                SIDFornitoreAcquisto_internal = GUID_NULLO
            End Try
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Keeps the months text numeric and within 0 to 255, the range that fits the Byte property.
    ''' Val reads the leading number, so "300" triggers a message and becomes "255", "-5" becomes
    ''' "0", "12abc" becomes "12" and "abc" becomes "0".
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_superare_i_255_mesi, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 255
            End If

            If Val(TextBoxDurataGaranziaMesi.Text) < 0 Then
                MsgBox(My.Resources.La_durata_della_garanzia_non_può_essere_inferiore_a_zero, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                TextBoxDurataGaranziaMesi.Text = 0
            End If

            ' Rewrites the text with the parsed, non-negative number. This removes any trailing
            ' non-numeric characters left after the range checks.
            TextBoxDurataGaranziaMesi.Text = Math.Abs(Val(TextBoxDurataGaranziaMesi.Text))

            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' The expiry label is refreshed only when the user leaves the box, not on every keystroke.
    ''' This way the future-date warning is not shown repeatedly while typing.
    ''' </summary>
    Private Sub TextBoxDurataGaranziaMesi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxDurataGaranziaMesi.LostFocus

        If Not SwControlloInCaricamento_inherited Then
            MostraScadenzaGaranzia(Val(TextBoxDurataGaranziaMesi.Text), CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore, True)
        End If

    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    ''' <summary>
    ''' A new start date refreshes the expiry label straight away, with the future-date warning
    ''' enabled.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged

        If Not SwControlloInCaricamento_inherited Then
            MostraScadenzaGaranzia(Val(TextBoxDurataGaranziaMesi.Text), CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore, True)

            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    Private Sub TextBoxMatricola_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxMatricola.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            ControllaImpostazioniTextBoxMatricola()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    Private Sub TextBoxSerialNumber_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            ControllaImpostazioniTextBoxSerialNumber()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    Private Sub TextBoxSerialNumber2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxSerialNumber2.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Checks that non-empty UUID text parses as a Guid. On failure it shows the parser's message
    ''' and puts the focus back. The text is kept, and the UUID property returns GUID_NULLO for it.
    ''' </summary>
    Private Sub TextBoxUUID_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxUUID.LostFocus

        Dim UUIDInserito As Guid

        If TextBoxUUID.Text.Trim <> "" Then
            Try
                UUIDInserito = New Guid(TextBoxUUID.Text)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, My.Resources.Attenzione)
                TextBoxUUID.Focus()
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Re-runs the UUID comparison on each edit, so the highlight and the align button follow the
    ''' text as it is typed.
    ''' </summary>
    Private Sub TextBoxUUID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxUUID.TextChanged

        If Not SwControlloInCaricamento_inherited Then
            ControllaImpostazioniTextBoxUUID()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Copies the detected asset tag into the recorded one. Confirmation is asked only when both
    ''' values are present and differ. If the recorded box is empty, Risposta stays Yes and the copy
    ''' happens without a prompt.
    ''' </summary>
    Private Sub ButtonCopiaMatricola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaMatricola.Click

        Dim Risposta As DialogResult = DialogResult.Yes

        If TextBoxMatricola.Text.Trim <> "" And TextBoxMatricolaRilevata.Text.Trim <> "" And TextBoxMatricola.Text.Trim.ToUpper <> TextBoxMatricolaRilevata.Text.Trim.ToUpper Then Risposta = MsgBox(My.Resources.Confermi_la_sovrascrittura_del_valore & " " & Chr(34) & Trim(TextBoxMatricola.Text) & Chr(34) & " " & My.Resources.con_il_valore & " " & Chr(34) & Trim(TextBoxMatricolaRilevata.Text) & Chr(34) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton1, My.Resources.Attenzione)

        If Risposta = DialogResult.Yes Then
            ' After the copy the values match, so the check below leaves the box in the normal
            ' colour and the button disabled.
            TextBoxMatricola.Text = TextBoxMatricolaRilevata.Text
            ButtonCopiaMatricola.Enabled = False
            ControllaImpostazioniTextBoxMatricola()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the asset tag copy, for the first serial number.
    ''' </summary>
    Private Sub ButtonCopiaSerialNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaSerialNumber.Click

        Dim Risposta As DialogResult = DialogResult.Yes

        If TextBoxSerialNumber.Text.Trim <> "" And TextBoxSerialNumberRilevato.Text.Trim <> "" And TextBoxSerialNumber.Text.Trim.ToUpper <> TextBoxSerialNumberRilevato.Text.Trim.ToUpper Then Risposta = MsgBox(My.Resources.Confermi_la_sovrascrittura_del_valore & " " & Chr(34) & Trim(TextBoxSerialNumber.Text) & Chr(34) & " " & My.Resources.con_il_valore & " " & Chr(34) & Trim(TextBoxSerialNumberRilevato.Text) & Chr(34) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton1, My.Resources.Attenzione)

        If Risposta = DialogResult.Yes Then
            TextBoxSerialNumber.Text = TextBoxSerialNumberRilevato.Text
            ButtonCopiaSerialNumber.Enabled = False
            ControllaImpostazioniTextBoxSerialNumber()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the asset tag copy, for the UUID text.
    ''' </summary>
    Private Sub ButtonCopiaUUID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCopiaUUID.Click

        Dim Risposta As DialogResult = DialogResult.Yes

        If TextBoxUUID.Text.Trim <> "" And TextBoxUUIDRilevato.Text.Trim <> "" And TextBoxUUID.Text.Trim.ToUpper <> TextBoxUUIDRilevato.Text.Trim.ToUpper Then Risposta = MsgBox(My.Resources.Confermi_la_sovrascrittura_del_valore & " " & Chr(34) & Trim(TextBoxUUID.Text) & Chr(34) & " " & My.Resources.con_il_valore & " " & Chr(34) & Trim(TextBoxUUIDRilevato.Text) & Chr(34) & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton1, My.Resources.Attenzione)

        If Risposta = DialogResult.Yes Then
            TextBoxUUID.Text = TextBoxUUIDRilevato.Text
            ButtonCopiaUUID.Enabled = False
            ControllaImpostazioniTextBoxUUID()
            EseguiEventoClasseBase_ValoriModificati()
        End If

    End Sub

    ''' <summary>
    ''' Returns the text as typed, without trimming. The same holds for the other text properties
    ''' below.
    ''' </summary>
    Public ReadOnly Property NumeroBolla() As String
        Get

            NumeroBolla = TextBoxNumeroBolla.Text

        End Get

    End Property

    Public ReadOnly Property DataBolla() As Date
        Get

            DataBolla = CalendarioPersonalizzatoDataBolla.Valore

        End Get

    End Property

    Public ReadOnly Property SIDFornitoreAcquisto() As Guid
        Get

            SIDFornitoreAcquisto = SIDFornitoreAcquisto_internal

        End Get

    End Property

    ''' <summary>
    ''' Values above 255 are capped. Otherwise the text is converted implicitly to Byte, and this
    ''' relies on the TextChanged handler having left a number from 0 to 255 in the box.
    ''' </summary>
    Public ReadOnly Property DurataGaranziaMesi() As Byte
        Get

            If Val(TextBoxDurataGaranziaMesi.Text) > 255 Then
                DurataGaranziaMesi = 255
            Else
                DurataGaranziaMesi = TextBoxDurataGaranziaMesi.Text
            End If

        End Get

    End Property

    Public ReadOnly Property DataDecorrenzaGaranzia() As Date
        Get

            DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore

        End Get

    End Property

    Public ReadOnly Property Matricola() As String
        Get

            Matricola = TextBoxMatricola.Text

        End Get

    End Property

    Public ReadOnly Property SerialNumber() As String
        Get

            SerialNumber = TextBoxSerialNumber.Text

        End Get

    End Property

    Public ReadOnly Property SerialNumber2() As String
        Get

            SerialNumber2 = TextBoxSerialNumber2.Text

        End Get

    End Property

    ''' <summary>
    ''' Parses the UUID text on each read. Empty or invalid text gives GUID_NULLO, the same value
    ''' CaricaDati shows as an empty box.
    ''' </summary>
    Public ReadOnly Property UUID() As Guid
        Get

            Try
                UUID = New Guid(TextBoxUUID.Text)
            Catch ex As Exception
                UUID = GUID_NULLO
            End Try

        End Get

    End Property

End Class
