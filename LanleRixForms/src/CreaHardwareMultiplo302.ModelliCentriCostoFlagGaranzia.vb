' Keeps the control's shared selection fields in step with its combos, text boxes and calendar,
' and cascades lookups down two chains. A producer change reloads the hardware models from
' ModelliHardware. A model change reads that model's part number and notes and reloads its
' document list. The first and second cost-centre levels each reload the level below from
' CentriSubCosto or CentriSubSubCosto. Every event handler skips its queries and field updates
' while FinestraInCaricamento is True, and each query opens its own SqlConnection. An empty result
' stores GUID_NULLO and disables the lower combo, while a failed reader stores GUID_SISTEMA across
' the chain, shows ACCESSO_NEGATO placeholders and disables the combos.
Imports System.Data.SqlClient
Imports LanleRix.ModuloFunzioni
Imports LanleRix
Imports LanleRix.Icone
Imports LanleRix.Varie
Imports LanleRix.ImageControls

Partial Public Class CreaHardwareMultiplo302
    Inherits UserControl

#Region "Gestione Hardware"

    ''' <summary>
    ''' Runs when the producer changes. It reads the current type and producer ids from the combo
    ''' tags, then rebuilds the model combo from the models of that organization, type and producer,
    ''' sorted by description, and leaves the first one selected.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        Dim Cont As Integer

        Dim SIDModello As Guid
        Dim ImageItem As ImageControlItem

        ' While FinestraInCaricamento is True the whole handler is skipped, so a producer
        ' selection set by code leaves the model list and SIDModelloHardware as they were.
        If FinestraInCaricamento = False Then

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag

            ' The list is emptied and re-enabled before connecting; every outcome below either
            ' refills it or disables it again.
            ImageComboModelliHardware.Clear()
            ImageComboModelliHardware.Enabled = True

            ' A new connection is opened for each event from the server and database names held by
            ' the control. It is closed further down only on the path where Open succeeded.
            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ' On a failed open, the refill and the whole error branch are skipped. The model
                ' list stays empty and is disabled, and SIDModelloHardware is set to GUID_SISTEMA.
                ErroreConnessioneAD = True
                ImageComboModelliHardware.Enabled = False
                SIDModelloHardware = GUID_SISTEMA

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                ' The organization, type and producer ids are written into the text as quoted Guid
                ' strings. The ordering puts the alphabetically first model at index 0, which
                ' becomes the default selection.
                StringaSQL = "Select SIDModelloHardware, DescrizioneModello"
                StringaSQL += " from ModelliHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL += " order by DescrizioneModello"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        ' HasRows separates an empty result, which disables the list and stores
                        ' GUID_NULLO, from one that fills the list.
                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()
                                SIDModello = .GetGuid(0)
                                DescrizioneModello = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ' Each model entry reuses the icon of the selected hardware type,
                                ' so all entries in the list carry the same image.
                                ImageItem.Image = ImageComboTipiHardware.SelectedItem.Image

                                ' A row whose id is GUID_SISTEMA is the placeholder "model not
                                ' defined" entry. Its stored description is replaced by the
                                ' localized text, and its tag stays GUID_SISTEMA so it still
                                ' compares equal to that constant.
                                If SIDModello = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Modello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneModello
                                    ImageItem.Tag = SIDModello

                                End If

                                ImageComboModelliHardware.AddItem(ImageItem)

                                ' Reset to the first entry after every row, so after the loop the
                                ' alphabetically first model is selected whatever the row count.
                                ' Any SelectedIndexChanged this raises reaches the model handler
                                ' with the guard off, and that handler opens its own connection
                                ' while this reader is still open.
                                ImageComboModelliHardware.SelectedIndex = 0
                            Loop

                            ' The stored model follows the combo's first entry. For example, with
                            ' models "A" and "B" returned, it becomes the id of "A".
                            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboModelliHardware.Enabled = False

                            ' GUID_NULLO, not GUID_SISTEMA, records that this type and producer
                            ' simply have no models, which keeps an empty result distinguishable
                            ' from a failed query.
                            SIDModelloHardware = GUID_NULLO
                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDTipoHardware = GUID_SISTEMA
                    ' Type, producer and model are all set to GUID_SISTEMA. The loop below uses
                    ' the type value to pick the matching type entry, and the two placeholders
                    ' added after it are tagged with the other two values.
                    SIDProduttoreHardware = GUID_SISTEMA
                    SIDModelloHardware = GUID_SISTEMA

                    ' Raised before the type selection is moved, so the combos' handlers return at
                    ' once instead of running their own queries. It is lowered once the combos
                    ' are locked.
                    FinestraInCaricamento = True

                    ' Selects the type entry whose tag, compared as a string, equals GUID_SISTEMA.
                    ' If several match, the last one wins; if none matches, the type selection is
                    ' left unchanged.
                    For Cont = 0 To ImageComboTipiHardware.Items.Count - 1

                        If ImageComboTipiHardware.Items(Cont).Tag.ToString = SIDTipoHardware.ToString Then

                            ImageComboTipiHardware.SelectedIndex = Cont

                        End If

                    Next

                    ' The producer list is replaced by a single placeholder tagged GUID_SISTEMA,
                    ' so reading the combo tag later yields the same id as the field.
                    ImageComboProduttoriHardware.Clear()

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDProduttoreHardware

                    ImageComboProduttoriHardware.AddItem(ImageItem)

                    ImageComboProduttoriHardware.SelectedIndex = 0

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ' The model list was emptied at the top of the handler and the reader added
                    ' nothing, so this placeholder becomes its only entry.
                    ImageItem.Tag = SIDModelloHardware

                    ImageComboModelliHardware.AddItem(ImageItem)

                    ImageComboModelliHardware.SelectedIndex = 0

                    ' All three combos are left disabled, each showing its GUID_SISTEMA entry or
                    ' placeholder.
                    ImageComboTipiHardware.Enabled = False
                    ImageComboProduttoriHardware.Enabled = False
                    ImageComboModelliHardware.Enabled = False
                    FinestraInCaricamento = False

                End If

                ' Reached after both the success path and the failed-reader path, so the
                ' connection opened above is closed in either case.
                AziendaC.Close()

            End If

        End If

    End Sub

    Private Sub ImageComboModelliHardware_Load(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.Load

    End Sub

    ''' <summary>
    ''' Runs when the model changes. With the guard off, it reads PartNumber and NoteModello of the
    ''' selected model. It then always copies those two fields into the text boxes and reloads the
    ''' model's documents.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        If FinestraInCaricamento = False Then

            ' All three ids are re-read from the combo tags, so the query matches what the combos
            ' show rather than earlier field values.
            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                ' Organization, type, producer and model together select the model row, and only
                ' PartNumber and NoteModello are read back.
                StringaSQL = "Select PartNumber, NoteModello"
                StringaSQL += " from ModelliHardware"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"
                StringaSQL += "   and SIDProduttoreHardware = '" & SIDProduttoreHardware.ToString & "'"
                StringaSQL += "   and SIDModelloHardware = '" & SIDModelloHardware.ToString & "'"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        ' Only the first returned row is used; with no row, both values become
                        ' empty strings.
                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            .Read()

                            ' A NULL column is read as an empty string.
                            PartNumber = Trim(.GetValue(0).ToString)
                            NoteModello = Trim(.GetValue(1).ToString)

                        Else
                            'Non c'e' nemmeno un Record...

                            PartNumber = ""
                            NoteModello = ""

                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore

                    PartNumber = ""
                    ' A failed reader clears both values. A failed connection sets neither, so the
                    ' text boxes below keep showing the values of the previously selected model.
                    NoteModello = ""

                End If

                AziendaC.Close()

            End If

        End If

        ' These lines and the document reload run even while FinestraInCaricamento is True. With
        ' the guard raised, the text boxes show whatever the two fields hold at that moment.
        TextBoxPartNumber.Text = PartNumber
        TextBoxNoteModello.Text = NoteModello

        ' The ids are taken from the combo tags, not the fields, together with the connection
        ' timeout. When the combos hold ACCESSO_NEGATO placeholders, the ids passed are
        ' GUID_SISTEMA.
        ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(NomeServer_internal, NomeDataBase_internal, ConnectionTimeOut_internal, SIDOrganizzazione, ImageComboTipiHardware.SelectedItem.Tag, ImageComboProduttoriHardware.SelectedItem.Tag, ImageComboModelliHardware.SelectedItem.Tag)

        If FinestraInCaricamento = False Then

            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

        End If

    End Sub

#End Region

#Region "Gestione CentroCosto"

    Private Sub ImageComboCentriCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.Load

    End Sub

    ''' <summary>
    ''' Runs when the first-level cost centre changes. It empties both lower combos, then fills the
    ''' second level with that centre's CentriSubCosto rows sorted by description and selects the
    ''' first; this handler adds nothing to the third level.
    ''' </summary>
    Private Sub ImageComboCentriCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriCosto.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        Dim Cont As Integer

        Dim SIDCentroC As Guid
        Dim ImageItem As ImageControlItem

        If FinestraInCaricamento = False Then

            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            ' Both lower levels are cleared, because a change at the top invalidates any second-
            ' or third-level selection.
            ImageComboCentriSubCosto.Clear()
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubCosto.Enabled = True
            ImageComboCentriSubSubCosto.Enabled = True

            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                StringaSQL = "Select SIDCentroSubCosto, DescrizioneCentroSubCosto"
                StringaSQL += " from CentriSubCosto"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL += " order by DescrizioneCentroSubCosto"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()

                                SIDCentroC = .GetGuid(0)
                                DescrizioneCentroSubCosto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ' The icon is looked up by key through IndexOfKey, and every
                                ' second-level entry gets the same one.
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO))

                                ' A GUID_SISTEMA row is the "second level not defined" entry and
                                ' gets the localized label instead of its description.
                                If SIDCentroC = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Centro_di_costo_secondo_livello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneCentroSubCosto
                                    ImageItem.Tag = SIDCentroC

                                End If

                                ImageComboCentriSubCosto.AddItem(ImageItem)

                                ' As with the models, the first entry is reselected after every
                                ' row. Any SelectedIndexChanged this raises reaches the
                                ' second-level handler with the guard off, which clears and
                                ' queries the third level.
                                ImageComboCentriSubCosto.SelectedIndex = 0
                            Loop

                            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboCentriSubCosto.Enabled = False
                            ImageComboCentriSubSubCosto.Enabled = False

                            ' With no second level there can be no third, so both are stored as
                            ' GUID_NULLO and both lower combos are disabled.
                            SIDCentroSubCosto = GUID_NULLO
                            SIDCentroSubSubCosto = GUID_NULLO

                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDCentroCosto = GUID_SISTEMA
                    ' All three levels are marked GUID_SISTEMA. The first-level value drives the
                    ' selection loop below, and the second-level value tags the placeholder.
                    SIDCentroSubCosto = GUID_SISTEMA
                    SIDCentroSubSubCosto = GUID_SISTEMA

                    ' Raised while the first-level selection is moved and the second level is
                    ' refilled, so neither handler clears and queries again. It is set back to
                    ' False right after.
                    FinestraInCaricamento = True

                    ' Picks the first-level entry tagged GUID_SISTEMA, comparing tags as strings.
                    ' Without such an entry, the first-level selection stays where it was.
                    For Cont = 0 To ImageComboCentriCosto.Items.Count - 1

                        If ImageComboCentriCosto.Items(Cont).Tag.ToString = SIDCentroCosto.ToString Then

                            ImageComboCentriCosto.SelectedIndex = Cont

                        End If

                    Next

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ' The second level was cleared at the start and the reader added nothing, so
                    ' this placeholder is its only entry. The third level, also cleared above,
                    ' receives no placeholder.
                    ImageItem.Tag = SIDCentroSubCosto

                    ImageComboCentriSubCosto.AddItem(ImageItem)

                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ' From here the guard is off again.
                    FinestraInCaricamento = False

                    ' The first and second levels are disabled with their GUID_SISTEMA selections
                    ' showing.
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False

                End If

                AziendaC.Close()

            End If

        End If

    End Sub

    Private Sub ImageComboCentriSubCosto_Load(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.Load

    End Sub

    ''' <summary>
    ''' Runs when the second-level cost centre changes. It empties the third level and fills it from
    ''' CentriSubSubCosto for the selected first and second levels, sorted by description, with the
    ''' first entry selected. On a failed reader it resets all three levels to GUID_SISTEMA and
    ''' locks them behind placeholders.
    ''' </summary>
    Private Sub ImageComboCentriSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubCosto.SelectedIndexChanged

        Dim AziendaC As SqlConnection
        Dim AziendaCMD As SqlCommand
        Dim AziendaRD As SqlDataReader

        Dim ErroreConnessioneAD As Boolean
        Dim ErroreDatareader As Boolean

        Dim Cont As Integer

        Dim SIDCentroS As Guid
        Dim ImageItem As ImageControlItem

        If FinestraInCaricamento = False Then

            ' Both upper ids are re-read from the combos, because the third-level query filters on
            ' the pair.
            SIDCentroCosto = ImageComboCentriCosto.SelectedItem.Tag
            SIDCentroSubCosto = ImageComboCentriSubCosto.SelectedItem.Tag
            ImageComboCentriSubSubCosto.Clear()
            ImageComboCentriSubSubCosto.Enabled = True

            AziendaC = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))

            Try
                AziendaC.Open()

            Catch ex As Exception

                ErroreConnessioneAD = True

                Dim Errore As String

                Errore = ex.Message

            End Try

            If ErroreConnessioneAD = False Then      'Se la Connessione NON ha prodotto errori...

                StringaSQL = "Select SIDCentroSubSubCosto, DescrizioneCentroSubSubCosto"
                StringaSQL += " from CentriSubSubCosto"
                StringaSQL += " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                StringaSQL += "   and SIDCentroCosto = '" & SIDCentroCosto.ToString & "'"
                StringaSQL += "   and SIDCentroSubCosto = '" & SIDCentroSubCosto.ToString & "'"
                StringaSQL += " order by DescrizioneCentroSubSubCosto"

                AziendaCMD = New SqlCommand(StringaSQL, AziendaC)

                Try
                    AziendaRD = AziendaCMD.ExecuteReader()

                Catch ex As Exception

                    ErroreDatareader = True

                    Dim Errore As String

                    Errore = ex.Message

                End Try

                If ErroreDatareader = False Then

                    With AziendaRD

                        If .HasRows() = True Then
                            'C'e' almeno un Record...

                            Do While .Read()

                                SIDCentroS = .GetGuid(0)
                                DescrizioneCentroSubSubCosto = Trim(.GetString(1))

                                ImageItem = New ImageControlItem()
                                ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO))

                                ' A GUID_SISTEMA row is the "third level not defined" entry and
                                ' gets the localized label.
                                If SIDCentroS = GUID_SISTEMA Then

                                    ImageItem.Text = My.Resources.Centro_di_costo_terzo_livello_non_definito
                                    ImageItem.Tag = GUID_SISTEMA

                                Else

                                    ImageItem.Text = DescrizioneCentroSubSubCosto
                                    ImageItem.Tag = SIDCentroS

                                End If

                                ImageComboCentriSubSubCosto.AddItem(ImageItem)

                                ' The first entry is reselected after every row, so the
                                ' alphabetically first third-level centre ends up selected and
                                ' stored below.
                                ImageComboCentriSubSubCosto.SelectedIndex = 0
                            Loop

                            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

                        Else
                            'Non c'e' nemmeno un Record...

                            ImageComboCentriSubSubCosto.Enabled = False

                            ' An empty result stores GUID_NULLO for the third level only; the
                            ' first and second levels keep their ids.
                            SIDCentroSubSubCosto = GUID_NULLO

                        End If

                        .Close()

                    End With

                Else
                    '...il DataReader ha prodotto un Errore
                    SIDCentroCosto = GUID_SISTEMA
                    SIDCentroSubCosto = GUID_SISTEMA
                    SIDCentroSubSubCosto = GUID_SISTEMA

                    ' Raised so that moving the first-level selection and refilling the second
                    ' level below do not re-enter their handlers and clear or query again.
                    FinestraInCaricamento = True

                    ' Same string comparison against GUID_SISTEMA as in the first-level handler.
                    For Cont = 0 To ImageComboCentriCosto.Items.Count - 1

                        If ImageComboCentriCosto.Items(Cont).Tag.ToString = SIDCentroCosto.ToString Then

                            ImageComboCentriCosto.SelectedIndex = Cont

                        End If

                    Next

                    ' Here the second level still holds the rows loaded earlier, so it is cleared
                    ' before its placeholder is added. The third level was already cleared at the
                    ' top of this handler.
                    ImageComboCentriSubCosto.Clear()

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBCOSTO_VIETATO))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCentroSubCosto

                    ImageComboCentriSubCosto.AddItem(ImageItem)

                    ImageComboCentriSubCosto.SelectedIndex = 0

                    ImageItem = New ImageControlItem()
                    ImageItem.Image = Icone_internal.ImageListDinamica.Images.Item(Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CENTROSUBSUBCOSTO_VIETATO))
                    ImageItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageItem.Tag = SIDCentroSubSubCosto

                    ImageComboCentriSubSubCosto.AddItem(ImageItem)

                    ImageComboCentriSubSubCosto.SelectedIndex = 0

                    ' All three levels are disabled, the lower two each showing only their
                    ' ACCESSO_NEGATO placeholder.
                    ImageComboCentriCosto.Enabled = False
                    ImageComboCentriSubCosto.Enabled = False
                    ImageComboCentriSubSubCosto.Enabled = False

                End If

                AziendaC.Close()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Last level of the cost-centre chain: no combo depends on it, so it only records the selected
    ''' tag.
    ''' </summary>
    Private Sub ImageComboCentriSubSubCosto_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboCentriSubSubCosto.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDCentroSubSubCosto = ImageComboCentriSubSubCosto.SelectedItem.Tag

        End If

    End Sub

#End Region

#Region "Gestione Tipi Flag Hardware"

    ''' <summary>
    ''' The three flag combos are independent of each other; each one stores its selected tag when
    ''' the guard is off.
    ''' </summary>
    Private Sub ImageComboTipiFlag1Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag1Hardware = ImageComboTipiFlag1Hardware.SelectedItem.Tag

        End If

    End Sub

    Private Sub ImageComboTipiFlag2Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag2Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag2Hardware = ImageComboTipiFlag2Hardware.SelectedItem.Tag

        End If

    End Sub

    Private Sub ImageComboTipiFlag3Hardware_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ImageComboTipiFlag3Hardware.SelectedIndexChanged

        If FinestraInCaricamento = False Then

            SIDFlag3Hardware = ImageComboTipiFlag3Hardware.SelectedItem.Tag

        End If

    End Sub

#End Region

#Region "Gestione IMEI/MSISDN/PUK"

    ''' <summary>
    ''' The IMEI, MSISDN and PUK boxes store their text without surrounding spaces, e.g. " AB12 " is
    ''' stored as "AB12". Edits made while the guard is raised are not stored.
    ''' </summary>
    Private Sub TextBoxIMEI_TextChanged(sender As Object, e As EventArgs) Handles TextBoxIMEI.TextChanged

        If FinestraInCaricamento = False Then

            IMEI = Trim(TextBoxIMEI.Text)

        End If

    End Sub

    Private Sub TextBoxMSISDN_TextChanged(sender As Object, e As EventArgs) Handles TextBoxMSISDN.TextChanged

        If FinestraInCaricamento = False Then

            MSISDN = Trim(TextBoxMSISDN.Text)

        End If

    End Sub

    Private Sub TextBoxPUK_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPUK.TextChanged

        If FinestraInCaricamento = False Then

            PUK = Trim(TextBoxPUK.Text)

        End If

    End Sub

#End Region

#Region "Gestione Note Flag Hardware"

    ''' <summary>
    ''' Each note field is refreshed on every text change with the trimmed text, so spaces typed at
    ''' either end are dropped.
    ''' </summary>
    Private Sub TextBoxNoteFlag1Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag1Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag1Hardware = Trim(TextBoxNoteFlag1Hardware.Text)

        End If

    End Sub

    Private Sub TextBoxNoteFlag2Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag2Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag2Hardware = Trim(TextBoxNoteFlag2Hardware.Text)

        End If

    End Sub

    Private Sub TextBoxNoteFlag3Hardware_TextChanged(sender As Object, e As EventArgs) Handles TextBoxNoteFlag3Hardware.TextChanged

        If FinestraInCaricamento = False Then

            NoteFlag3Hardware = Trim(TextBoxNoteFlag3Hardware.Text)

        End If

    End Sub

#End Region

#Region "Gestione Garanzia"

    Private Sub ImageComboTipiFlag1Hardware_Load(sender As Object, e As EventArgs) Handles ImageComboTipiFlag1Hardware.Load

    End Sub

    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.Load

    End Sub

    ''' <summary>
    ''' Stores the new start date and refreshes the warranty label using the current
    ''' DurataGaranziaMesi. Passing True makes a future start date raise a warning.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataDecorrenzaGaranzia_ValueChanged(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataDecorrenzaGaranzia.ValueChanged

        If FinestraInCaricamento = False Then

            DataDecorrenzaGaranzia = CalendarioPersonalizzatoDataDecorrenzaGaranzia.Valore

            MostraScadenzaGaranzia(DurataGaranziaMesi, DataDecorrenzaGaranzia, True)

        End If

    End Sub

    ''' <summary>
    ''' Sets LabelGaranzia from a start date and a duration in months. DATA_DUMMY means no date was
    ''' entered. Otherwise the expiry is the start date plus DurataMesi months. The label is red
    ''' with the expiry date while that date lies after today, and black otherwise.
    ''' </summary>
    Sub MostraScadenzaGaranzia(ByVal DurataMesi As Integer, ByVal DataDecorrenza As DateTime, ByVal SwMostraDataFutura As Boolean)

        If DataDecorrenza = DATA_DUMMY Then
            'Non sono stati inseriti dati validi...

            LabelGaranzia.Text = My.Resources.Garanzia_non_presente
            LabelGaranzia.ForeColor = Color.Black

        Else

            ' The warning only informs; the expiry is still computed and shown afterwards. With
            ' SwMostraDataFutura False, no prompt appears.
            If SwMostraDataFutura = True And DataDecorrenza > Date.Today Then
                'La data va bene, ma è posteriore alla data di oggi

                MsgBox(My.Resources.La_data_inserita_come_inizio_garanzia_è_una_data_futura, MsgBoxStyle.Exclamation, My.Resources.Attenzione)

            End If

            Dim DataScadenza As DateTime

            ' DateAdd by months keeps the day of the month where it exists and otherwise falls
            ' back to the last day of the shorter month, so a start on the 31st plus one month can
            ' land on the 28th, 29th or 30th. For example, 12 months from a start 3 months ago
            ' gives an expiry 9 months from now.
            DataScadenza = DateAdd(DateInterval.Month, DurataMesi, DataDecorrenza)

            ' The comparison is strict, so an expiry equal to today counts as expired. With
            ' DurataMesi 0 the expiry equals the start date, so a start date in the future shows
            ' as under warranty until that same date.
            If DataScadenza > Date.Today Then
                'La Garanzia è in corso...

                LabelGaranzia.Text = My.Resources.Hardware_in_garanzia_fino_a & " " & Format(DataScadenza, FormatoDataLunga_internal)
                LabelGaranzia.ForeColor = Color.Red

            Else
                'La Garanzia è scaduta...
                If DurataMesi > 0 Then
                    'C'era una Garanzia che è Scaduta...

                    LabelGaranzia.Text = My.Resources.Garanzia_scaduta_il & " " & Format(DataScadenza, FormatoDataLunga_internal)

                Else
                    'Non c'era una Garanzia...

                    LabelGaranzia.Text = My.Resources.Garanzia_non_presente

                End If
                ' Both the expired case and the no-warranty case are black; only a running
                ' warranty is red. A zero or negative duration whose expiry is already past
                ' reports no warranty rather than an expiry date.
                LabelGaranzia.ForeColor = Color.Black
            End If

        End If

    End Sub

#End Region

#Region "Gestione dataBIOS"

    ''' <summary>
    ''' Has no body, so loading the BIOS date calendar changes no field.
    ''' </summary>
    Private Sub CalendarioPersonalizzatoDataBIOS_Load(sender As Object, e As EventArgs) Handles CalendarioPersonalizzatoDataBIOS.Load

    End Sub

#End Region

End Class
