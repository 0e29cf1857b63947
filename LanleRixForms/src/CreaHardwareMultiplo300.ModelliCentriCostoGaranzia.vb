' Runs the cascading selection logic of a hardware-creation user control. Picking a hardware
' manufacturer fills the model list, and picking a model loads its part number, notes and
' documents. Picking a cost center fills the second-level and third-level cost center lists. Each
' handler opens its own SQL connection, filters rows by organization and the parent selections,
' and writes the resulting IDs into fields shared across the class. The FinestraInCaricamento flag
' is shared by all handlers: while it is True, selection events skip their queries. When a query
' fails to execute, the handlers restore the initial IDs and lock the combos behind an
' access-denied item. The date pickers copy their values into fields, and the warranty start date
' also refreshes the warranty label.
Imports System.Data.SqlClient

Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Partial Public Class CreaHardwareMultiplo300
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Rebuilds the model combo for the current type and manufacturer. It leaves SIDModelloHardware
    ''' on the first model found, or on GUID_NULLO when there are none.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        Dim SP As SqlClient.SqlConnection
        Dim SC As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim ErroreTrovato As Boolean

        Dim SIDModello As System.Guid
        Dim Indice As Integer
        Dim ElementoImmagini As ImageControlItem

        ' While the control is loading or being reset, the handler does nothing, so filling the
        ' manufacturer combo from code does not start a query on half-set state.
        If FinestraInCaricamento Then Exit Sub

        ' The type is read again here because the model query filters on both type and
        ' manufacturer. Each item's Tag holds its GUID.
        SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
        SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

        'Carica i modelli
        ImageComboModelliHardware.Clear()
        ' Enabled again because an earlier selection with no models, or a failed query, may have
        ' left the combo disabled.
        ImageComboModelliHardware.Enabled = True
        ' A new connection is made for each selection. If Open fails, the models list stays
        ' cleared and empty, it is locked, and the model ID becomes GUID_NULLO.
        SP = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

        Errore = False
        Try
            SP.Open()
        Catch ex As Exception
            Errore = True
            Dim MessaggioErrore As String = ex.Message
        End Try

        If Not Errore Then

            ' Filters by organization, type and manufacturer, and sorts by description, so the
            ' models appear in alphabetical order.
            StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
            StringaSQL &= " from ModelliHardware"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
            StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
            StringaSQL &= " order by DescrizioneModello"
            SC = New SqlClient.SqlCommand(StringaSQL, SP)

            ErroreTrovato = False
            Try
                DR = SC.ExecuteReader
            Catch ex As Exception
                ErroreTrovato = True
                Dim MessaggioErrore As String = ex.Message
            End Try

            If Not ErroreTrovato Then
                With DR
                    If .HasRows Then
                        Do While .Read
                            SIDModello = .GetGuid(0)
                            DescrizioneModello = Trim(.GetString(1))
                            ElementoImmagini = New ImageControlItem()
                            ' Every model item reuses the icon of the selected hardware type, so
                            ' the models carry no image of their own.
                            ElementoImmagini.Image = Me.ImageComboTipiHardware.SelectedItem.Image
                            ' A row whose ID equals GUID_SISTEMA is shown with the localized
                            ' "model not defined" text instead of its stored description, and
                            ' keeps GUID_SISTEMA as its tag.
                            If SIDModello = GUID_SISTEMA Then
                                ElementoImmagini.Text = My.Resources.Modello_non_definito
                                ElementoImmagini.Tag = GUID_SISTEMA
                            Else
                                ElementoImmagini.Text = DescrizioneModello
                                ElementoImmagini.Tag = SIDModello
                            End If
                            ImageComboModelliHardware.AddItem(ElementoImmagini)
                            ' Setting index 0 on every pass keeps the first, alphabetically lowest
                            ' model selected while rows are added.
                            Me.ImageComboModelliHardware.SelectedIndex = 0
                        Loop
                        ' After the loop the selected item is the first row, so its tag becomes
                        ' the current model ID.
                        SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag
                    Else
                        ' No matching models: the combo is locked and the model ID becomes
                        ' GUID_NULLO. The manufacturer choice is kept.
                        ImageComboModelliHardware.Enabled = False
                        SIDModelloHardware = GUID_NULLO
                    End If
                    .Close()
                End With
            Else
                ' The command failed to execute. The IDs saved as initial values are restored and
                ' all three hardware combos are locked with access-denied items. The flag is
                ' raised first so the selection changes made here do not run the handlers'
                ' queries.
                Me.SIDTipoHardware = SIDTipoHardwareIniziale
                Me.SIDProduttoreHardware = SIDProduttoreHardwareIniziale
                Me.SIDModelloHardware = SIDModelloHardwareIniziale
                FinestraInCaricamento = True
                ' Reselects the initial type by comparing tags as strings. If no tag matches, the
                ' type combo keeps its current selection.
                For Indice = 0 To ImageComboTipiHardware.Items.Count - 1
                    If ImageComboTipiHardware.Items(Indice).Tag.ToString = SIDTipoHardware.ToString Then
                        ImageComboTipiHardware.SelectedIndex = Indice
                    End If
                Next
                ' The manufacturer list is reduced to one access-denied item tagged with the
                ' restored manufacturer ID, so SelectedItem.Tag still yields that ID.
                ImageComboProduttoriHardware.Clear()
                ElementoImmagini = New ImageControlItem()
                ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ElementoImmagini.Text = My.Resources.ACCESSO_NEGATO
                ElementoImmagini.Tag = SIDProduttoreHardware
                ImageComboProduttoriHardware.AddItem(ElementoImmagini)
                ImageComboProduttoriHardware.SelectedIndex = 0
                ' The model combo was cleared at the start of the handler, so this access-denied
                ' item, tagged with the restored model ID, is its only entry.
                ElementoImmagini = New ImageControlItem()
                ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ElementoImmagini.Text = My.Resources.ACCESSO_NEGATO
                ElementoImmagini.Tag = SIDModelloHardware
                ImageComboModelliHardware.AddItem(ElementoImmagini)
                ImageComboModelliHardware.SelectedIndex = 0
                ImageComboTipiHardware.Enabled = False
                ImageComboProduttoriHardware.Enabled = False
                ImageComboModelliHardware.Enabled = False
                ' The flag is lowered only after all three combos are locked.
                FinestraInCaricamento = False
            End If

            ' Closed on both branches that follow a successful Open. When Open fails there is
            ' nothing to close.
            SP.Close()

        Else
            ImageComboModelliHardware.Enabled = False
            SIDModelloHardware = GUID_NULLO
        End If

    End Sub

    Private Sub ImageComboModelliHardware_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.Load


    End Sub

    ''' <summary>
    ''' Loads the part number and notes of the selected model into the text boxes and reloads the
    ''' model's document list.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        Dim SP As SqlClient.SqlConnection
        Dim SC As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim ErroreTrovato As Boolean

        ' Outside loading, the three IDs are refreshed from the combos before the query. During
        ' loading the query is skipped, and the text boxes receive whatever PartNumber and
        ' NoteModello already hold.
        If Not FinestraInCaricamento Then

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            SP = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            'Carica il part number ed il commento dal database
            Errore = False
            Try
                SP.Open()
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try
            If Not Errore Then
                ' Adds the model ID to the filter used for the model list, so at most the row of
                ' the selected model is expected.
                StringaSQL = "Select PartNumber, NoteModello"
                StringaSQL &= " from ModelliHardware"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL &= "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL &= "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"
                SC = New SqlClient.SqlCommand(StringaSQL, SP)
                ErroreTrovato = False
                Try
                    DR = SC.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If Not ErroreTrovato Then
                    With DR
                        If .HasRows Then
                            ' Only the first row is read. Any further matching rows are ignored.
                            .Read()
                            PartNumber = Trim(.GetString(0))
                            NoteModello = Trim(.GetString(1))
                        Else
                            ' No matching row: both fields are blanked, so values from the
                            ' previously selected model are not shown.
                            PartNumber = ""
                            NoteModello = ""
                        End If
                        .Close()
                    End With
                Else
                    ' An execution failure also blanks both fields, as does a failed Open further
                    ' down.
                    PartNumber = ""
                    NoteModello = ""
                End If
                SP.Close()
            Else
                PartNumber = ""
                NoteModello = ""
            End If
        End If


        ' The text boxes are written on every path, including during loading.
        TextBoxPartNumber.Text = PartNumber
        TextBoxNoteModello.Text = NoteModello


        ' Documents are reloaded on every call, even during loading. The call uses the combos'
        ' current tags directly rather than the fields, so it follows the combos even when the
        ' fields were not refreshed.
        ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ImageComboTipiHardware.SelectedItem.Tag, ImageComboProduttoriHardware.SelectedItem.Tag, ImageComboModelliHardware.SelectedItem.Tag)

        ' Syncs the model ID with the combo again after the document load, but only outside
        ' loading.
        If Not FinestraInCaricamento Then
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag
        End If

    End Sub

    Private Sub ImageComboCentriCosto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.Load

    End Sub

    ''' <summary>
    ''' Rebuilds the second-level cost center list for the chosen first-level center and empties the
    ''' third-level list.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged

        Dim SP As SqlClient.SqlConnection
        Dim SC As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim ErroreTrovato As Boolean

        Dim SIDCentroSubCostoTmp As System.Guid
        Dim Indice As Integer
        Dim ElementoImmagini As ImageControlItem

        If Not FinestraInCaricamento Then

            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag

            'Carica i sotto-centri di costo
            ImageComboCentriSubCosto.Clear()
            ' The third level is cleared as well because its entries depend on the second-level
            ' selection, which is about to be replaced.
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True
            SP = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Errore = False
            Try
                SP.Open()
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try
            If Not Errore Then
                ' Filters by organization and first-level center, sorted by description.
                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL &= " from CentriSubCosto"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL &= " order by DescrizioneCentroSubCosto"
                SC = New SqlClient.SqlCommand(StringaSQL, SP)
                ErroreTrovato = False
                Try
                    DR = SC.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If Not ErroreTrovato Then
                    With DR
                        If .HasRows Then
                            Do While .Read
                                SIDCentroSubCostoTmp = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))
                                ElementoImmagini = New ImageControlItem()
                                ' The icon is looked up by key, so every second-level item shows
                                ' the same image.
                                ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))
                                ' The GUID_SISTEMA row is shown with the localized "second level
                                ' not defined" text and keeps GUID_SISTEMA as its tag.
                                If SIDCentroSubCostoTmp = GUID_SISTEMA Then
                                    ElementoImmagini.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ElementoImmagini.Tag = GUID_SISTEMA
                                Else
                                    ElementoImmagini.Text = DescrizioneCentroSubCosto
                                    ElementoImmagini.Tag = SIDCentroSubCostoTmp
                                End If
                                ImageComboCentriSubCosto.AddItem(ElementoImmagini)
                                ImageComboCentriSubCosto.SelectedIndex = 0
                            Loop
                            ' The first row's ID becomes the current second-level ID.
                            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
                        Else
                            ' No second-level rows: both lower combos are locked, and both lower
                            ' IDs are set to GUID_NULLO.
                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubCosto = GUID_NULLO
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else

                    ' The command failed to execute. The initial IDs of all three levels are
                    ' restored and the initial first-level center is reselected. The second-level
                    ' combo then shows a single access-denied item. Here the flag is lowered right
                    ' after the reselection loop, before that item is added, and the third-level
                    ' combo stays cleared.
                    Me.SIDCentroCosto = SIDCentroCostoIniziale
                    Me.SIDCentroSubCosto = SIDCentroSubCostoIniziale
                    Me.SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                    FinestraInCaricamento = True
                    For Indice = 0 To ImageComboCentriCosto.Items.Count - 1
                        If ImageComboCentriCosto.Items(Indice).Tag.ToString = SIDCentroCosto.ToString Then
                            ImageComboCentriCosto.SelectedIndex = Indice
                        End If

                    Next
                    FinestraInCaricamento = False

                    ElementoImmagini = New ImageControlItem()
                    ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ElementoImmagini.Text = My.Resources.ACCESSO_NEGATO
                    ElementoImmagini.Tag = SIDCentroSubCosto
                    ImageComboCentriSubCosto.AddItem(ElementoImmagini)
                    ImageComboCentriSubCosto.SelectedIndex = 0
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False

                End If
                ' If Open failed, nothing else happens: the two lower combos stay cleared and
                ' enabled, and their IDs are unchanged.
                SP.Close()
            End If
        End If

    End Sub

    Private Sub ImageComboCentriSubCosto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.Load

    End Sub

    ''' <summary>
    ''' Refreshes the first-level and second-level IDs from the combos and rebuilds the third-level
    ''' list under them.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged

        Dim SP As SqlClient.SqlConnection
        Dim SC As SqlClient.SqlCommand
        Dim DR As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim ErroreTrovato As Boolean

        Dim SIDCentroSubSubCostoTmp As System.Guid
        Dim Indice As Integer
        Dim ElementoImmagini As ImageControlItem

        If Not FinestraInCaricamento Then

            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

            'Carica i sotto-sotto-centri di costo
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True
            SP = New SqlClient.SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
            Errore = False
            Try
                SP.Open()
            Catch ex As Exception
                Errore = True
                Dim MessaggioErrore As String = ex.Message
            End Try
            If Not Errore Then
                ' Filters by organization, first-level center and second-level center, sorted by
                ' description.
                StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                StringaSQL &= " from CentriSubSubCosto"
                StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL &= "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL &= "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                StringaSQL &= " order by DescrizioneCentroSubSubCosto"
                SC = New SqlClient.SqlCommand(StringaSQL, SP)
                ErroreTrovato = False
                Try
                    DR = SC.ExecuteReader
                Catch ex As Exception
                    ErroreTrovato = True
                    Dim MessaggioErrore As String = ex.Message
                End Try
                If Not ErroreTrovato Then
                    With DR
                        If .HasRows Then
                            Do While .Read
                                SIDCentroSubSubCostoTmp = .GetGuid(0)
                                DescrizioneCentroSubSubCosto = Trim(.GetString(1))
                                ElementoImmagini = New ImageControlItem()
                                ' All third-level items share the icon found by its key.
                                ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))
                                ' The GUID_SISTEMA row is shown with the localized "third level
                                ' not defined" text.
                                If SIDCentroSubSubCostoTmp = GUID_SISTEMA Then
                                    ElementoImmagini.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    ElementoImmagini.Tag = GUID_SISTEMA
                                Else
                                    ElementoImmagini.Text = DescrizioneCentroSubSubCosto
                                    ElementoImmagini.Tag = SIDCentroSubSubCostoTmp
                                End If
                                ImageComboCentriSubSubCosto.AddItem(ElementoImmagini)
                                ImageComboCentriSubSubCosto.SelectedIndex = 0
                            Loop
                            ' The first row's ID becomes the current third-level ID.
                            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag
                        Else
                            ' No rows: only the third-level combo is locked and its ID becomes
                            ' GUID_NULLO. The upper levels stay usable.
                            ImageComboCentriSubSubCosto.Enabled = False
                            SIDCentroSubSubCosto = GUID_NULLO
                        End If
                        .Close()
                    End With
                Else

                    ' The command failed to execute. The initial IDs are restored and the initial
                    ' first-level center is reselected. The second and third levels each get one
                    ' access-denied item tagged with their restored ID, and all three combos are
                    ' locked. The flag stays raised until the end.
                    Me.SIDCentroCosto = SIDCentroCostoIniziale
                    Me.SIDCentroSubCosto = SIDCentroSubCostoIniziale
                    Me.SIDCentroSubSubCosto = SIDCentroSubSubCostoIniziale
                    FinestraInCaricamento = True
                    For Indice = 0 To ImageComboCentriCosto.Items.Count - 1
                        If ImageComboCentriCosto.Items(Indice).Tag.ToString = SIDCentroCosto.ToString Then
                            ImageComboCentriCosto.SelectedIndex = Indice
                        End If
                    Next

                    ' The second level is emptied so the access-denied item is its only entry. The
                    ' third level was already cleared at the start of the handler.
                    ImageComboCentriSubCosto.Clear()

                    ElementoImmagini = New ImageControlItem()
                    ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ElementoImmagini.Text = My.Resources.ACCESSO_NEGATO
                    ElementoImmagini.Tag = SIDCentroSubCosto
                    ImageComboCentriSubCosto.AddItem(ElementoImmagini)
                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ElementoImmagini = New ImageControlItem()
                    ElementoImmagini.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    ElementoImmagini.Text = My.Resources.ACCESSO_NEGATO
                    ElementoImmagini.Tag = SIDCentroSubSubCosto
                    ImageComboCentriSubSubCosto.AddItem(ElementoImmagini)
                    ImageComboCentriSubSubCosto.SelectedIndex = 0

                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False
                    FinestraInCaricamento = False

                End If
                SP.Close()
            End If
        End If

    End Sub

    Private Sub ImageComboCentriSubSubCosto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.Load

    End Sub

    ''' <summary>
    ''' The third level has no dependent list, so a change only records its ID.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged
        If Not FinestraInCaricamento Then
            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    ''' <summary>
    ''' Stores the new warranty start date and recomputes the label. The future-date warning is
    ''' enabled because the user picked this date.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged
        If Not FinestraInCaricamento Then
            DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore
            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)
        End If
    End Sub

    ''' <summary>
    ''' Adds DurataMesi months to the start date with DateAdd and colours the label by comparing the
    ''' result with today. For example, a start of 10 March with 24 months expires on 10 March two
    ''' years later. At month ends DateAdd clamps the day, so 31 January plus 1 month gives the last
    ''' day of February.
    ''' </summary>
    Public Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As Date, ByVal SwMostraDataFutura As Boolean)
        Dim DataScadenza As Date

        ' DATA_DUMMY marks an unset start date, which is reported as having no warranty.
        If DataDecorrenza <> DATA_DUMMY Then
            ' The warning is only a message box. The date is still used to compute the expiry.
            If SwMostraDataFutura And DataDecorrenza > Date.Today() Then
                MsgBox(My.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            End If
            DataScadenza = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)
            ' Uses a strict comparison, so a warranty expiring today is reported as no longer
            ' active and shown in black.
            If DataScadenza > Date.Today() Then
                LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenza, FormatoDataLunga_internal)
                LabelGaranzia.ForeColor = Color.Red
            Else
                ' With zero months the expiry equals the start date. A past start then shows "no
                ' warranty" rather than "expired". A future start with zero months still takes the
                ' red branch above.
                If DurataMesi > 0 Then
                    LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenza, FormatoDataLunga_internal)
                Else
                    LabelGaranzia.Text = My.Resources.Garanzia_non_presente
                End If
                LabelGaranzia.ForeColor = Color.Black
            End If
        Else
            LabelGaranzia.Text = My.Resources.Garanzia_non_presente
            LabelGaranzia.ForeColor = Color.Black
        End If
    End Sub

    Private Sub CalendarioPersonalizzatoDataBIOS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBIOS.Load

    End Sub

    ''' <summary>
    ''' Copies the BIOS date picker's Valore into DataBIOS, but not during loading, so values set
    ''' from code are not overwritten.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBIOS_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBIOS.ValueChanged

        If Not FinestraInCaricamento Then
            DataBIOS = CalendarioPersonalizzatoDataBIOS.Valore
        End If

    End Sub

    Private Sub CalendarioPersonalizzatoDataBolla_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.Load

    End Sub

    ''' <summary>
    ''' Copies the picker's Valore into DataBolla, but only outside loading.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBolla_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CalendarioPersonalizzatoDataBolla.ValueChanged

        If Not FinestraInCaricamento Then
            DataBolla = CalendarioPersonalizzatoDataBolla.Valore

        End If

    End Sub

End Class
