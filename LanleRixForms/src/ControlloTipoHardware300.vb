' Lets the user pick a hardware type, then a manufacturer, then a model, from three cascading
' image combos, and shows the chosen model's part number, notes, documents and whether it has
' accessories. CaricaDati is the entry point: it stores the connection and organization, then
' reloads only the levels at or below the first stored GUID that differs from the one passed in.
' Each Carica* loader opens its own SqlConnection, rebuilds one combo, selects the requested row
' and returns False on failure. The SelectedIndexChanged handlers cascade the same loaders
' downward, record the new GUIDs and raise ValoriModificati. The SIDs kept in the fields are what
' the read-only properties and the two dialogs use.
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry

Public Class ControlloTipoHardware300

    ''' <summary>
    ''' While True, the three SelectedIndexChanged handlers return at once, so they neither raise
    ''' ValoriModificati nor reload the lists below. CaricaDati sets it around the list loads and the
    ''' accessory, document and detected-data steps.
    ''' </summary>
    Private SwControlloInCaricamento_internal As Boolean = False
    ''' <summary>
    ''' When False, CaricaDati disables the three combos and the document list at the end of
    ''' loading, after the loaders have re-enabled them.
    ''' </summary>
    Private SwControlloScrivibile_internal As Boolean = False

    ''' <summary>
    ''' Connection settings copied in by CaricaDati; every loader and the accessory and document
    ''' calls build their connection from them, so CaricaDati must run before any of those.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Int16 = 0
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' Current selection, starting at GUID_SISTEMA. CaricaDati compares the incoming GUIDs with
    ''' these to pick how much to reload, and the combo handlers overwrite them from the selected
    ''' item's Tag.
    ''' </summary>
    Private SIDTipoHardwareSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDProduttoreHardwareSelezionato_internal As Guid = GUID_SISTEMA
    Private SIDModelloHardwareSelezionato_internal As Guid = GUID_SISTEMA
    ''' <summary>
    ''' Passed as-is to the detected-data dialog; ButtonDatiRilevati is enabled only when at least
    ''' one of them is non-blank after trimming.
    ''' </summary>
    Private DescrizioneProduttoreRilevata_internal As String = ""
    Private DescrizioneModelloRilevata_internal As String = ""
    ''' <summary>
    ''' Written by CaricaValoriModelloHardware and copied into the two text boxes; they keep their
    ''' value when a lookup finds no row.
    ''' </summary>
    Private PartNumber_internal As String = ""
    Private NoteModello_internal As String = ""
    Private FormatoDataLunga_internal As String = ""

    Private SwAvvisoNessunTipoHardwareUtilizzabileGiàVisualizzato_internal As Boolean = False

    ''' <summary>
    ''' Supplies ImageListDinamica and the per-type icon codes; only type rows get their own icon,
    ''' while manufacturer and model rows reuse the image of the selected type.
    ''' </summary>
    Private Icone_internal As New Icone

    ''' <summary>
    ''' Raised only through ModificaValori, which the combo handlers call when the selection changes
    ''' outside CaricaDati.
    ''' </summary>
    Public Event ValoriModificati()

    ''' <summary>
    ''' Localizes the captions, makes the labels transparent and fixes the tab order to type, part
    ''' number, detected data, accessories, manufacturer, model, notes and documents.
    ''' </summary>
    Private Sub ControlloTipoHardware300_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Indice_TabIndex As Int32 = 0

        Me.GlobalizzaControlli()

        Me.LabelTipiHardware.BackColor = Color.Transparent
        Me.LabelPartNumber.BackColor = Color.Transparent
        Me.LabelNoteModello.BackColor = Color.Transparent

        Me.LabelDocumentiModello.BackColor = Color.Transparent


        ' TabIndex values are assigned from one counter, so inserting a control in this sequence
        ' shifts every later index by one.
        Indice_TabIndex = 0
        Me.ImageComboTipiHardware.TabIndex = Indice_TabIndex
        Indice_TabIndex = Indice_TabIndex + 1
        Me.TextBoxPartNumber.TabIndex = Indice_TabIndex
        Indice_TabIndex = Indice_TabIndex + 1
        Me.ButtonDatiRilevati.TabIndex = Indice_TabIndex
        Indice_TabIndex = Indice_TabIndex + 1
        Me.ButtonAccessori.TabIndex = Indice_TabIndex


        Indice_TabIndex = Indice_TabIndex + 1
        Me.ImageComboProduttoriHardware.TabIndex = Indice_TabIndex
        Indice_TabIndex = Indice_TabIndex + 1
        Me.ImageComboModelliHardware.TabIndex = Indice_TabIndex
        Indice_TabIndex = Indice_TabIndex + 1
        Me.TextBoxNoteModello.TabIndex = Indice_TabIndex

        Indice_TabIndex = Indice_TabIndex + 1
        Me.ElencoDocumentiModelloHardware.TabIndex = Indice_TabIndex

    End Sub

    ''' <summary>
    ''' Sets every caption from My.Resources; it is public, so a host can call it again to reapply
    ''' the current resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.LabelTipiHardware.Text = My.Resources.Tipo_hardware
        Me.LabelPartNumber.Text = My.Resources.Part_number

        Me.LabelNoteModello.Text = My.Resources.Note_modello

        Me.ButtonDatiRilevati.Text = My.Resources.Dati_rilevati
        Me.ButtonAccessori.Text = My.Resources.Accessori

        Me.LabelDocumentiModello.Text = My.Resources.Documenti

    End Sub

    ''' <summary>
    ''' Copies the settings in, then reloads lists, model values, the accessory state, the documents
    ''' and the detected-data button under the loading flag. If all three GUIDs equal the stored
    ''' ones (initially GUID_SISTEMA each), no combo is reloaded, but the accessory check and the
    ''' document list still run.
    ''' </summary>
    Public Sub CaricaDati(ByVal SwControlloScrivibile As Boolean, ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Int16, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardwareSelezionato As Guid, ByVal SIDProduttoreHardwareSelezionato As Guid, ByVal SIDModelloHardwareSelezionato As Guid, ByVal DescrizioneProduttoreRilevata As String, ByVal DescrizioneModelloRilevata As String)

        Dim ChiaviRegistro As New ChiaviRegistro

        Me.SwControlloScrivibile_internal = SwControlloScrivibile

        Me.NomeServer_internal = NomeServer
        Me.NomeDatabase_internal = NomeDatabase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut

        Me.SIDOrganizzazione_internal = SIDOrganizzazione

        ' Set before any SelectedIndex is assigned, so the loaders' selections do not start the
        ' handler cascade or raise ValoriModificati.
        Me.SwControlloInCaricamento_internal = True

        ' Enabling happens before the loads, because a loader that fails disables its own combo
        ' and that state must not be overridden afterwards.
        If Me.SwControlloScrivibile_internal Then

            Me.ImageComboTipiHardware.Enabled = True
            Me.ImageComboProduttoriHardware.Enabled = True
            Me.ImageComboModelliHardware.Enabled = True

            Me.ElencoDocumentiModelloHardware.Enabled = True

        End If

        ' Example: stored type A and incoming type B reload all three levels; same type but a new
        ' manufacturer reloads manufacturers and models; only a new model reloads models alone.
        ' The result of CaricaTipiHardware is not checked.
        If Me.SIDTipoHardwareSelezionato_internal <> SIDTipoHardwareSelezionato Then

            Me.SIDTipoHardwareSelezionato_internal = SIDTipoHardwareSelezionato
            Me.SIDProduttoreHardwareSelezionato_internal = SIDProduttoreHardwareSelezionato
            Me.SIDModelloHardwareSelezionato_internal = SIDModelloHardwareSelezionato

            Me.CaricaTipiHardware(Me.SIDTipoHardwareSelezionato_internal)

            ' Models and values are loaded only if the manufacturer query succeeded, so after a
            ' failure the model combo keeps whatever it held before.
            If Me.CaricaProduttoriHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal) Then

                Me.CaricaModelliHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

                ' CaricaModelliHardware has already filled the text boxes for its selected row;
                ' this call queries the same values again for the stored model GUID.
                Me.CaricaValoriModelloHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

            End If

        ElseIf Me.SIDProduttoreHardwareSelezionato_internal <> SIDProduttoreHardwareSelezionato Then

            Me.SIDProduttoreHardwareSelezionato_internal = SIDProduttoreHardwareSelezionato
            Me.SIDModelloHardwareSelezionato_internal = SIDModelloHardwareSelezionato

            If Me.CaricaProduttoriHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal) Then

                Me.CaricaModelliHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

                Me.CaricaValoriModelloHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

            End If

        ElseIf Me.SIDModelloHardwareSelezionato_internal <> SIDModelloHardwareSelezionato Then

            Me.SIDModelloHardwareSelezionato_internal = SIDModelloHardwareSelezionato

            Me.CaricaModelliHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

            Me.CaricaValoriModelloHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

        End If

        ' Stored after the loads; nothing above reads them.
        Me.DescrizioneProduttoreRilevata_internal = DescrizioneProduttoreRilevata
        Me.DescrizioneModelloRilevata_internal = DescrizioneModelloRilevata

        ' Read from ChiaviRegistro on every call and kept only in this field within this class.
        Me.FormatoDataLunga_internal = ChiaviRegistro.FormatoDataLunga

        ' Uses the stored selection, which is current whether or not a branch above ran.
        If ModuloFunzioni.ModelloHardwareConHaAccessori(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal) Then
            Me.ButtonAccessori.Enabled = True
        Else
            Me.ButtonAccessori.Enabled = False
        End If

        ' Runs on every call, even when no GUID changed, so the document list always matches the
        ' stored model.
        Me.ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

        ' Example: a blank manufacturer with model "X1" still enables the button; only two blank
        ' or whitespace strings disable it.
        If Trim$(DescrizioneProduttoreRilevata) <> "" Or Trim$(DescrizioneModelloRilevata) <> "" Then
            Me.ButtonDatiRilevati.Enabled = True
        Else
            Me.ButtonDatiRilevati.Enabled = False
        End If

        Me.SwControlloInCaricamento_internal = False

        ' Done after the loads because each successful Carica* sets its combo's Enabled to True,
        ' so disabling earlier would be undone. When SwControlloScrivibile is True they are
        ' enabled before the loads instead.
        If Not Me.SwControlloScrivibile_internal Then

            Me.ImageComboTipiHardware.Enabled = False
            Me.ImageComboProduttoriHardware.Enabled = False
            Me.ImageComboModelliHardware.Enabled = False

            Me.ElencoDocumentiModelloHardware.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Public, so the host can raise ValoriModificati for changes made outside the combos.
    ''' </summary>
    Public Sub ModificaValori()

        RaiseEvent ValoriModificati()

    End Sub

    ''' <summary>
    ''' Rebuilds the type list: a fixed "type not defined" row tagged GUID_SISTEMA at index 0, then
    ''' the organization's types sorted by description. Example: if the requested type is the third
    ''' type returned, index 3 is selected; an unknown GUID falls back to index 0. Returns True only
    ''' when both the connection and the query succeed.
    ''' </summary>
    Public Function CaricaTipiHardware(ByVal SIDTipoHardwareSelezionato As Guid) As Boolean

        Dim Cn As SqlClient.SqlConnection

        Dim Cmd As SqlClient.SqlCommand

        Dim Rdr As SqlClient.SqlDataReader = Nothing

        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDTipoHardware_internal As Guid
        Dim CodiceIconaDinamica As Int32 = 0
        Dim DescrizioneTipoHardware_internal As String = ""

        Dim SP As StoredProcedures.SP
        Dim Item As ImageControlItem

        Dim IndiceInLista As Int32 = 0
        Dim IndiceDopoCaricamento As Int32 = 0

        ' SP is used here only to build the connection string with the stored timeout.
        SP = New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Cn = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))

        ' If Open fails the combo is not cleared: it keeps its old rows, is disabled at the end,
        ' and the message box is shown.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            Me.ImageComboTipiHardware.Clear()
            Me.ImageComboTipiHardware.Enabled = True

            Item = New ImageControlItem
            Item.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO))
            Item.Text = My.Resources.Tipo_non_definito
            Item.Tag = ModuloFunzioni.GUID_SISTEMA
            Me.ImageComboTipiHardware.AddItem(Item)

            ' IndiceDopoCaricamento starts at 0, so GUID_SISTEMA or any GUID with no matching row
            ' selects the fixed row.
            If SIDTipoHardwareSelezionato = ModuloFunzioni.GUID_SISTEMA Then
                IndiceDopoCaricamento = IndiceInLista
            End If
            IndiceInLista = IndiceInLista + 1

            Sql = "Select SIDTipoHardware, DescrizioneTipoHardware"
            Sql = Sql & " from TipiHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' Excluding GUID_SISTEMA keeps a database row with that SID from duplicating the fixed
            ' row.
            Sql = Sql & "   and SIDTipoHardware <> @SIDTipoHardwareSistema"
            Sql = Sql & " order by DescrizioneTipoHardware"

            Errore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoHardwareSistema", ModuloFunzioni.GUID_SISTEMA)

            Try
                Rdr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With Rdr

                    If .HasRows Then

                        Do While .Read()

                            SIDTipoHardware_internal = .GetGuid(0)
                            DescrizioneTipoHardware_internal = Trim$(.GetString(1))
                            ' The icon code is looked up separately for each row and used directly
                            ' as an index into ImageListDinamica.
                            CodiceIconaDinamica = Me.Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, SIDTipoHardware_internal)

                            Item = New ImageControlItem
                            Item.Image = Me.Icone_internal.ImageListDinamica.Images(CodiceIconaDinamica)
                            Item.Text = DescrizioneTipoHardware_internal
                            Item.Tag = SIDTipoHardware_internal

                            Me.ImageComboTipiHardware.AddItem(Item)

                            ' If several rows had the same SID, the last match would win, because
                            ' the index is overwritten on each match.
                            If SIDTipoHardware_internal = SIDTipoHardwareSelezionato Then
                                IndiceDopoCaricamento = IndiceInLista
                            End If
                            IndiceInLista = IndiceInLista + 1

                        Loop

                    End If

                    .Close()

                End With

            Else

                ' After a query failure the fixed row stays at index 0 and the access-denied row
                ' is added at index 1; index 0 is selected, and then the combo is disabled and the
                ' message is shown.
                Item = New ImageControlItem
                Item.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboTipiHardware.AddItem(Item)

                Me.ImageComboTipiHardware.SelectedIndex = 0

            End If

            Cn.Close()

        End If

        ' On success this assignment applies the selection. When the loading flag is False, the
        ' type handler would react to it like a user choice.
        If Not Errore Then
            Me.ImageComboTipiHardware.SelectedIndex = IndiceDopoCaricamento
        Else

            Me.ImageComboTipiHardware.Enabled = False

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Rebuilds the manufacturer list for one type, with no fixed row. Every row takes the image of
    ''' the selected type, so the type combo must already have a selected item. GUID_NULLO, or a
    ''' GUID that matches no row, selects index 0; a match selects its own row.
    ''' </summary>
    Public Function CaricaProduttoriHardware(ByVal SIDTipoHardwareSelezionato As Guid, ByVal SIDProduttoreHardwareSelezionato As Guid) As Boolean

        Dim Cn As SqlClient.SqlConnection

        Dim Cmd As SqlClient.SqlCommand

        Dim Rdr As SqlClient.SqlDataReader = Nothing

        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDProduttoreHardware_internal As Guid
        Dim DescrizioneProduttore_internal As String = ""

        Dim SP As StoredProcedures.SP
        Dim Item As ImageControlItem

        Dim IndiceInLista As Int32 = 0
        Dim IndiceDopoCaricamento As Int32 = 0

        SP = New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Cn = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))

        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        ' When Open fails, the combo is disabled but keeps its old rows, and False is returned
        ' without touching the list.
        If Errore Then

            Me.ImageComboProduttoriHardware.Enabled = False

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        If Not Errore Then

            Me.ImageComboProduttoriHardware.Clear()
            Me.ImageComboProduttoriHardware.Enabled = True

            Sql = "Select SIDProduttoreHardware, DescrizioneProduttore"
            Sql = Sql & " from ProduttoriHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoHardware = @SIDTipoHardware"
            Sql = Sql & " order by DescrizioneProduttore"

            Errore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)

            Try
                Rdr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With Rdr

                    If .HasRows Then

                        Do While .Read()

                            SIDProduttoreHardware_internal = .GetGuid(0)
                            DescrizioneProduttore_internal = Trim$(.GetString(1))

                            Item = New ImageControlItem
                            ' The manufacturer rows carry the type's icon, not an icon of their
                            ' own.
                            Item.Image = Me.ImageComboTipiHardware.SelectedItem.Image
                            Item.Text = DescrizioneProduttore_internal
                            Item.Tag = SIDProduttoreHardware_internal

                            Me.ImageComboProduttoriHardware.AddItem(Item)

                            ' Example: with three manufacturers and a request for the second one's
                            ' SID, index 1 is chosen; with GUID_NULLO only row 0 satisfies the
                            ' first test, which gives the same index as the default.
                            If (IndiceInLista = 0 And SIDProduttoreHardwareSelezionato = ModuloFunzioni.GUID_NULLO) Or SIDProduttoreHardware_internal = SIDProduttoreHardwareSelezionato Then
                                IndiceDopoCaricamento = IndiceInLista
                            End If
                            IndiceInLista = IndiceInLista + 1

                        Loop

                    End If

                    .Close()

                End With

            Else

                ' On query failure the combo holds only the access-denied row and is disabled. If
                ' Cn.Open fails instead, the list keeps its rows but is disabled.
                Item = New ImageControlItem
                Item.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboProduttoriHardware.AddItem(Item)

                Me.ImageComboProduttoriHardware.SelectedIndex = 0

                Me.ImageComboProduttoriHardware.Enabled = False

                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Cn.Close()

        End If

        ' An empty result still reaches this line with index 0; the handlers check SelectedItem
        ' for Nothing to cover that case.
        If Not Errore Then
            Me.ImageComboProduttoriHardware.SelectedIndex = IndiceDopoCaricamento
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Rebuilds the model list for one type and manufacturer. It selects the requested model, or
    ''' the first one when SIDModelloHardwareSelezionato is GUID_NULLO. Images and query failures
    ''' follow the rules of CaricaProduttoriHardware; a query failure also clears the part number and
    ''' notes.
    ''' </summary>
    Public Function CaricaModelliHardware(ByVal SIDTipoHardwareSelezionato As Guid, ByVal SIDProduttoreHardwareSelezionato As Guid, ByVal SIDModelloHardwareSelezionato As Guid) As Boolean

        Dim Cn As SqlClient.SqlConnection

        Dim Cmd As SqlClient.SqlCommand

        Dim Rdr As SqlClient.SqlDataReader = Nothing

        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SIDModelloHardware_internal As Guid
        Dim DescrizioneModello_internal As String = ""

        Dim SP As StoredProcedures.SP
        Dim Item As ImageControlItem

        Dim IndiceInLista As Int32 = 0
        Dim IndiceDopoCaricamento As Int32 = 0

        SP = New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Cn = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))

        ' If Open fails, nothing below runs: the combo keeps its rows and enabled state, no
        ' message is shown, and the caller sees only the False result.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then

            ' Clearing comes first, so an empty result leaves an empty combo while the text boxes
            ' keep the previous model's values, because no row triggers a value load.
            Me.ImageComboModelliHardware.Clear()
            Me.ImageComboModelliHardware.Enabled = True

            Sql = "Select SIDModelloHardware, DescrizioneModello"
            Sql = Sql & " from ModelliHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoHardware = @SIDTipoHardware"
            Sql = Sql & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            Sql = Sql & " order by DescrizioneModello"

            Errore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)
            Cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareSelezionato)

            Try
                Rdr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With Rdr

                    If .HasRows Then

                        Do While .Read()

                            SIDModelloHardware_internal = .GetGuid(0)
                            DescrizioneModello_internal = Trim$(.GetString(1))

                            Item = New ImageControlItem
                            ' Like the manufacturers, the models reuse the selected type's image,
                            ' so a type must be selected.
                            Item.Image = Me.ImageComboTipiHardware.SelectedItem.Image
                            Item.Text = DescrizioneModello_internal
                            Item.Tag = SIDModelloHardware_internal

                            Me.ImageComboModelliHardware.AddItem(Item)

                            ' The matching row loads its part number and notes at once, using the
                            ' stored type field; every caller in this class passes that same field
                            ' as SIDTipoHardwareSelezionato. With GUID_NULLO, only row 0 triggers
                            ' the load.
                            If (IndiceInLista = 0 And SIDModelloHardwareSelezionato = ModuloFunzioni.GUID_NULLO) Or SIDModelloHardware_internal = SIDModelloHardwareSelezionato Then
                                IndiceDopoCaricamento = IndiceInLista
                                CaricaValoriModelloHardware(Me.SIDTipoHardwareSelezionato_internal, SIDProduttoreHardwareSelezionato, SIDModelloHardware_internal)
                            End If
                            IndiceInLista = IndiceInLista + 1

                        Loop

                    End If

                    .Close()

                End With

            Else

                Item = New ImageControlItem
                Item.Image = Me.Icone_internal.ImageListDinamica.Images(Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO))
                Item.Text = My.Resources.ACCESSO_NEGATO
                Me.ImageComboModelliHardware.AddItem(Item)

                Me.ImageComboModelliHardware.SelectedIndex = 0

                Me.ImageComboModelliHardware.Enabled = False
                Me.TextBoxPartNumber.Text = ""
                Me.TextBoxNoteModello.Text = ""


                MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

            End If

            Cn.Close()

        End If

        ' The selection is applied after the reader and connection are closed, so a handler
        ' reacting to it can open its own connection.
        If Not Errore Then
            Me.ImageComboModelliHardware.SelectedIndex = IndiceDopoCaricamento
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Reads the part number and notes of one model into PartNumber_internal and
    ''' NoteModello_internal and shows them. When the connection cannot be opened, both are cleared
    ''' and the error is shown.
    ''' </summary>
    Public Sub CaricaValoriModelloHardware(ByVal SIDTipoHardwareSelezionato As Guid, ByVal SIDProduttoreHardwareSelezionato As Guid, ByVal SIDModelloHardwareSelezionato As Guid)

        Dim Cn As SqlClient.SqlConnection

        Dim Cmd As SqlClient.SqlCommand

        Dim Rdr As SqlClient.SqlDataReader = Nothing

        Dim Sql As String = ""

        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim SP As StoredProcedures.SP

        SP = New StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Cn = New SqlClient.SqlConnection(SP.StringaConnessione(Me.NomeServer_internal, Me.NomeDatabase_internal))

        ' Each call opens a new connection, so this method can run inside CaricaModelliHardware's
        ' reader loop without sharing that open reader.
        Try
            Cn.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Errore Then

            Me.PartNumber_internal = ""
            Me.NoteModello_internal = ""

            Me.TextBoxPartNumber.Text = Me.PartNumber_internal
            Me.TextBoxNoteModello.Text = Me.NoteModello_internal

            MsgBox(MessaggioErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)

        End If

        ' The key filters on all four SIDs, so a model GUID under a different type or manufacturer
        ' finds no row.
        If Not Errore Then

            Sql = "Select PartNumber, NoteModello"
            Sql = Sql & " from ModelliHardware"
            Sql = Sql & " where SIDOrganizzazione = @SIDOrganizzazione"
            Sql = Sql & "   and SIDTipoHardware = @SIDTipoHardware"
            Sql = Sql & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            Sql = Sql & "   and SIDModelloHardware = @SIDModelloHardware"

            Errore = False

            Cmd = New SqlClient.SqlCommand(Sql, Cn)
            Cmd.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal)
            Cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareSelezionato)
            Cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareSelezionato)
            Cmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardwareSelezionato)

            Try
                Rdr = Cmd.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then

                With Rdr

                    If .HasRows Then

                        ' Only the first row is read; the text boxes are updated only after the
                        ' reader closes.
                        .Read()

                        Me.PartNumber_internal = Trim$(.GetString(0))
                        Me.NoteModello_internal = Trim$(.GetString(1))

                    End If

                    .Close()

                End With

            Else

                ' A query failure clears both values silently; only a failed Open shows a message.
                Me.PartNumber_internal = ""
                Me.NoteModello_internal = ""

            End If

            ' With no matching row the fields still hold the previous model's values, and those
            ' are shown again here.
            Me.TextBoxPartNumber.Text = Me.PartNumber_internal
            Me.TextBoxNoteModello.Text = Me.NoteModello_internal

            Cn.Close()

        End If

    End Sub

    Private Sub ImageComboTipiHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.Load

    End Sub

    ''' <summary>
    ''' A user type choice raises ValoriModificati, then reloads manufacturers asking for
    ''' GUID_NULLO, so the first manufacturer is selected. Models are then reloaded with their first
    ''' model, whose values fill the text boxes. The accessory button and document list are not
    ''' refreshed here.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged

        If Me.SwControlloInCaricamento_internal Then Exit Sub

        Me.ModificaValori()

        ' The Tag is the type SID stored by CaricaTipiHardware, GUID_SISTEMA for the fixed row.
        Me.SIDTipoHardwareSelezionato_internal = Me.ImageComboTipiHardware.SelectedItem.Tag

        If Me.CaricaProduttoriHardware(Me.SIDTipoHardwareSelezionato_internal, ModuloFunzioni.GUID_NULLO) Then

            ' An empty manufacturer list leaves no selected item, so the stored manufacturer
            ' becomes GUID_NULLO before the models are queried.
            If Me.ImageComboProduttoriHardware.SelectedItem IsNot Nothing Then
                Me.SIDProduttoreHardwareSelezionato_internal = Me.ImageComboProduttoriHardware.SelectedItem.Tag
            Else
                Me.SIDProduttoreHardwareSelezionato_internal = ModuloFunzioni.GUID_NULLO
            End If

            Me.CaricaModelliHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, ModuloFunzioni.GUID_NULLO)

        End If

    End Sub

    Private Sub ImageComboProduttoriHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.Load

    End Sub

    ''' <summary>
    ''' A user manufacturer choice raises ValoriModificati, reloads the models for the stored type
    ''' with the first model selected, and records that model's SID, or GUID_NULLO when the list is
    ''' empty.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        If Me.SwControlloInCaricamento_internal Then Exit Sub

        Me.ModificaValori()

        Me.SIDProduttoreHardwareSelezionato_internal = Me.ImageComboProduttoriHardware.SelectedItem.Tag

        If Me.CaricaModelliHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, ModuloFunzioni.GUID_NULLO) Then

            If Me.ImageComboModelliHardware.SelectedItem IsNot Nothing Then
                Me.SIDModelloHardwareSelezionato_internal = Me.ImageComboModelliHardware.SelectedItem.Tag
            Else
                Me.SIDModelloHardwareSelezionato_internal = ModuloFunzioni.GUID_NULLO
            End If

        End If

    End Sub

    Private Sub ImageComboModelliHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.Load

    End Sub

    ''' <summary>
    ''' A user model choice is the only handler that refreshes everything tied to the model: the
    ''' part number and notes, the accessory button and the document list.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        If Me.SwControlloInCaricamento_internal Then Exit Sub

        Me.ModificaValori()

        Me.SIDModelloHardwareSelezionato_internal = Me.ImageComboModelliHardware.SelectedItem.Tag

        Me.CaricaValoriModelloHardware(Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

        If ModuloFunzioni.ModelloHardwareConHaAccessori(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal) Then
            Me.ButtonAccessori.Enabled = True
        Else
            Me.ButtonAccessori.Enabled = False
        End If

        Me.ElencoDocumentiModelloHardware.CaricaDocumentiModelloHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

    End Sub

    ''' <summary>
    ''' Reports the stored fields, not the combos, so a failed reload leaves these at the last
    ''' successful selection.
    ''' </summary>
    Public ReadOnly Property SIDTipoHardwareSelezionato() As Guid
        Get
            Return Me.SIDTipoHardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SIDProduttoreHardwareSelezionato() As Guid
        Get
            Return Me.SIDProduttoreHardwareSelezionato_internal
        End Get
    End Property

    Public ReadOnly Property SIDmodellohardwareSelezionato() As Guid
        Get
            Return Me.SIDModelloHardwareSelezionato_internal
        End Get
    End Property

    ''' <summary>
    ''' Reads the text of the selected combo item, so it needs an item to be selected; after a query
    ''' failure it returns the text of the row left selected at index 0.
    ''' </summary>
    Public ReadOnly Property DescrizioneTipoHardware() As String
        Get
            Return Me.ImageComboTipiHardware.SelectedItem.Text
        End Get
    End Property

    Public ReadOnly Property DescrizioneProduttore() As String
        Get
            Return Me.ImageComboProduttoriHardware.SelectedItem.Text
        End Get
    End Property

    Public ReadOnly Property DescrizioneModello() As String
        Get
            Return Me.ImageComboModelliHardware.SelectedItem.Text
        End Get
    End Property

    ''' <summary>
    ''' Clears the flag recording that the no-usable-type warning was shown.
    ''' </summary>
    Public Sub ResettaAvvisoNessunTipoHardwareUtilizzabile()

        Me.SwAvvisoNessunTipoHardwareUtilizzabileGiàVisualizzato_internal = False

    End Sub

    ''' <summary>
    ''' Opens a modal dialog with the detected manufacturer and model descriptions kept by
    ''' CaricaDati.
    ''' </summary>
    Private Sub ButtonDatiRilevati_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDatiRilevati.Click

        Dim Form As New FormModificaHardware300DatiRilevati

        Form.ShowDialogConDati(Me.DescrizioneProduttoreRilevata_internal, Me.DescrizioneModelloRilevata_internal)

    End Sub

    ''' <summary>
    ''' Opens the accessory dialog modally for the stored type, manufacturer and model, which may
    ''' differ from the combos if a reload failed.
    ''' </summary>
    Private Sub ButtonAccessori_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAccessori.Click

        Dim FormRicerca As New FormModificaHardware300Accessori

        FormRicerca.ShowDialogConDati(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoHardwareSelezionato_internal, Me.SIDProduttoreHardwareSelezionato_internal, Me.SIDModelloHardwareSelezionato_internal)

    End Sub

End Class
