' Shows a dialog where the user picks a hardware type, producer and model through three linked
' image combos, then saves an accessory link between the picked model and the model passed in.
' ShowDialogConDati stores the connection data and the fixed side of the link before ShowDialog,
' because the Load handler reads those fields. Load fills each level starting from the
' GUID_SISTEMA entries. After that, a change of type reloads producers and models, a change of
' producer reloads models, and a change of model refreshes the part number and notes. Each loader
' raises its own InCaricamento flag while it refills its combo, so the handlers ignore the
' selection changes the loader makes itself. ButtonOK writes the link and sets the value that
' ShowDialogConDati returns.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Public Class FormAssociaAccessori

    'Form nel quale vengono elencati tutti i possibili accessori ammessi visualizzabili sulla base del tipo di associazione voluta e del tipo rack scelto.
    'Permette la scelta del modello

    Private NomeServer As String, NomeDataBase As String
    ''' <summary>
    ''' Passed to the SP constructor in every method that opens a connection or saves the link.
    ''' </summary>
    Private ConnectionTimeOut As Short
    Private VersioneDataBase As Version

    Private SIDOrganizzazione As Guid
    ''' <summary>
    ''' Assigned only in ASSOCIA_ACCESSORIO_A_MASTER mode, where this triple is the fixed parent the
    ''' picked model is attached to.
    ''' </summary>
    Private SIDTipoHardwarePadre As Guid, SIDProduttoreHardwarePadre As Guid, SIDModelloHardwarePadre As Guid
    ''' <summary>
    ''' Assigned only in the other mode, where this triple is the fixed accessory. In each mode this
    ''' form never assigns the opposite triple and ButtonOK never reads it.
    ''' </summary>
    Private SIDTipoHardwareFiglio As Guid, SIDProduttoreHardwareFiglio As Guid, SIDModelloHardwareFiglio As Guid

    ''' <summary>
    ''' Decides both which triple ShowDialogConDati fills and the argument order ButtonOK_Click uses
    ''' when it saves.
    ''' </summary>
    Private TipoAssociazioneRichiesta As TipoAssociazione

    ''' <summary>
    ''' Only ButtonOK_Click sets this to True, after a save without error. Any other way of closing
    ''' leaves it False.
    ''' </summary>
    Private ValoreRitorno As Boolean = False

    ''' <summary>
    ''' These three flags are True while the matching loader clears and refills its combo. The
    ''' SelectedIndexChanged handlers check them so they skip the programmatic selections. Without
    ''' them, each SelectedIndex set inside a loader would start a nested reload of the dependent
    ''' combos.
    ''' </summary>
    Private SwTipiHardwareInCaricamento As Boolean = False
    Private SwProduttoriHardwareInCaricamento As Boolean = False
    Private SwModelliHardwareInCaricamento As Boolean = False

    ''' <summary>
    ''' Opens the dialog modally and returns True only if the link was saved. With
    ''' TipoAssociazione.ASSOCIA_ACCESSORIO_A_MASTER the passed model is the parent and the model picked here becomes its
    ''' accessory; otherwise the picked model is the parent and the passed one the accessory.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal TipoAssociazione As TipoAssociazione, ByVal Server As String, ByVal DataBase As String, ByVal ConnTimeOut As Short, ByVal Versione As Version, ByVal Organizzazione As Guid, ByVal TipoHardware As Guid, ByVal ProduttoreHardware As Guid, ByRef ModelloHardware As Guid) As Boolean

        ' All fields are set before ShowDialog, because the Load handler runs inside ShowDialog
        ' and reads them.
        TipoAssociazioneRichiesta = TipoAssociazione

        NomeServer = Server
        NomeDataBase = DataBase
        ConnectionTimeOut = ConnTimeOut

        VersioneDataBase = Versione

        SIDOrganizzazione = Organizzazione

        ' ModelloHardware is ByRef, but this method only reads it. The caller's variable is never
        ' overwritten with the picked model.
        If TipoAssociazione = TipoAssociazione.ASSOCIA_ACCESSORIO_A_MASTER Then
            SIDTipoHardwarePadre = TipoHardware
            SIDProduttoreHardwarePadre = ProduttoreHardware
            SIDModelloHardwarePadre = ModelloHardware
        Else
            SIDTipoHardwareFiglio = TipoHardware
            SIDProduttoreHardwareFiglio = ProduttoreHardware
            SIDModelloHardwareFiglio = ModelloHardware
        End If

        ' Blocks until the form closes. ValoreRitorno then tells whether ButtonOK_Click saved the
        ' link.
        ShowDialog()

        Return ValoreRitorno

    End Function

    ''' <summary>
    ''' Localizes the texts, sets the tab order, fills the three levels with the GUID_SISTEMA
    ''' entries as targets, then decides whether OK can be used.
    ''' </summary>
    Private Sub FormProprietàTipoHardwareModello_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        LabelTipiHardware.BackColor = Drawing.Color.Transparent
        LabelPartNumber.BackColor = Drawing.Color.Transparent
        LabelNoteModello.BackColor = Drawing.Color.Transparent

        ' The counter starts at 0, so tab order runs 1 to 9 from the type combo down to the cancel
        ' button.
        Dim TabIndex As Integer

        TabIndex += 1
        ImageComboTipiHardware.TabIndex = TabIndex
        TabIndex += 1
        TextBoxPartNumber.TabIndex = TabIndex
        TabIndex += 1
        ButtonDigitaPartNumber.TabIndex = TabIndex
        TabIndex += 1
        ImageComboProduttoriHardware.TabIndex = TabIndex
        TabIndex += 1
        ImageComboModelliHardware.TabIndex = TabIndex
        TabIndex += 1
        TextBoxNoteModello.TabIndex = TabIndex
        TabIndex += 1
        ButtonHelp.TabIndex = TabIndex
        TabIndex += 1
        ButtonOK.TabIndex = TabIndex
        TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex

        ' Every level is loaded explicitly and in dependency order. The loaders' flags stop the
        ' handlers from cascading here, so producers and models would otherwise stay empty.
        ' Producers are filtered by type GUID_SISTEMA, and models by type and producer
        ' GUID_SISTEMA.
        CaricaTipiHardware(GUID_SISTEMA)
        CaricaProduttoriHardware(GUID_SISTEMA, GUID_SISTEMA)
        CaricaModelliHardware(GUID_SISTEMA, GUID_SISTEMA, GUID_SISTEMA)

        ' The producer and model loaders re-enable ButtonOK when they start, so its state is
        ' recomputed here after all three loads. Or does not short-circuit, so all three Enabled
        ' flags are read, and any combo a loader disabled turns OK off.
        If Not ImageComboTipiHardware.Enabled Or Not ImageComboProduttoriHardware.Enabled Or Not ImageComboModelliHardware.Enabled Then
            ButtonOK.Enabled = False
        Else
            ButtonOK.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Public, so it can be called from outside to refresh the captions. It reads every caption
    ''' from the project resources.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Text = My.Resources.Selezione_tipo_oggetto
        LabelTipiHardware.Text = My.Resources.Tipo_oggetto
        LabelPartNumber.Text = My.Resources.Part_number
        LabelNoteModello.Text = My.Resources.Note
        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub

    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        ' The 30 passed to ModuliComuni is used as it stands. The help topic opened is
        ' TPAssetSchedeModelliHardware from Help35.
        Dim Help As New Help35
        Dim FunzioniComuni As New ModuliComuni.ModuliComuni(30)
        FunzioniComuni.ShowHelp(Me, Help.HelpFile, CStr(HelpNavigator.Topic), Help.TPAssetSchedeModelliHardware)
    End Sub

    ''' <summary>
    ''' Reads the Guid stored in the Tag of each combo's selected item. It then calls
    ''' SPAccessorioHardwareAggiungi with the organization, the parent triple and the accessory
    ''' triple in that order. Which triple fills which position depends on
    ''' TipoAssociazioneRichiesta.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        'Viene associato l'acccessorio al modello associato alla scheda designata
        Dim SP As New SP(NomeServer, NomeDataBase, ConnectionTimeOut)
        Dim SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid

        If TipoAssociazioneRichiesta = TipoAssociazione.ASSOCIA_ACCESSORIO_A_MASTER Then

            ' Relies on each combo having a selected item whose Tag holds the Guid placed there by
            ' its loader.
            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            ' Here the fixed triple from ShowDialogConDati is the parent and the combo selections
            ' fill the accessory positions.
            SP.SPAccessorioHardwareAggiungi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoHardwarePadre, SIDProduttoreHardwarePadre, SIDModelloHardwarePadre, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)

        Else

            SIDTipoHardware = ImageComboTipiHardware.SelectedItem.Tag
            SIDProduttoreHardware = ImageComboProduttoriHardware.SelectedItem.Tag
            SIDModelloHardware = ImageComboModelliHardware.SelectedItem.Tag

            ' Here the combo selections fill the parent positions and the fixed triple is the
            ' accessory.
            SP.SPAccessorioHardwareAggiungi(NomeServer, NomeDataBase, False, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware, SIDTipoHardwareFiglio, SIDProduttoreHardwareFiglio, SIDModelloHardwareFiglio)

        End If

        ' On success, the return value is set and the dialog closes. On error, the dialog stays
        ' open and shows DescrizioneErrore, so the user can choose another model or cancel.
        If Not SP.ErroreProcedura Then
            ValoreRitorno = True
            Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' ValoreRitorno stays False, so ShowDialogConDati reports that nothing was saved.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click
        'Non serve fare nulla
    End Sub

    ''' <summary>
    ''' When the user changes the type, producers are reloaded for it and the first one is selected.
    ''' Models are then reloaded for that type and producer. If no producer can be read afterwards,
    ''' the model side is emptied and OK is disabled.
    ''' </summary>
    Private Sub ImageComboTipiHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboTipiHardware.SelectedIndexChanged

        Dim SIDTipoHardwareSelezionato As Guid, SIDProduttoreHardwareSelezionato As Guid
        Dim Errore As Boolean = False

        If Not SwTipiHardwareInCaricamento Then

            Try
                ' Any exception here sets Errore and skips the reload. That covers no selected
                ' item as well as a Tag whose text does not parse as a Guid.
                SIDTipoHardwareSelezionato = New Guid(ImageComboTipiHardware.SelectedItem.Tag.ToString)
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then

                ' GUID_NULLO is passed as the producer to find. When no row carries it, the
                ' loader's fallback selects the first producer.
                CaricaProduttoriHardware(SIDTipoHardwareSelezionato, GUID_NULLO)

                Try
                    ' This is read after the reload, so it picks up the producer chosen by the
                    ' loader. It fails when the loader left the list empty with no selection.
                    SIDProduttoreHardwareSelezionato = New Guid(ImageComboProduttoriHardware.SelectedItem.Tag.ToString)
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    ' GUID_NULLO again makes the model loader fall back to the first model in
                    ' description order.
                    CaricaModelliHardware(SIDTipoHardwareSelezionato, SIDProduttoreHardwareSelezionato, GUID_NULLO)
                Else
                    ' Reached when the new type has no readable producer. This clears everything
                    ' that describes a model, so no stale model from the previous type remains and
                    ' OK cannot save.
                    TextBoxPartNumber.Text = ""
                    TextBoxNoteModello.Text = ""
                    ImageComboModelliHardware.Items.Clear()
                    ImageComboModelliHardware.Enabled = False
                    ButtonOK.Enabled = False
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' The type is re-read from its combo rather than kept in a field, so the models always match
    ''' the two selections currently shown.
    ''' </summary>
    Private Sub ImageComboProduttoriHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboProduttoriHardware.SelectedIndexChanged

        Dim SIDTipoHardwareSelezionato As Guid, SIDProduttoreHardwareSelezionato As Guid
        Dim Errore As Boolean = False

        If Not SwProduttoriHardwareInCaricamento Then

            Try
                SIDTipoHardwareSelezionato = New Guid(ImageComboTipiHardware.SelectedItem.Tag.ToString)
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                Try
                    SIDProduttoreHardwareSelezionato = New Guid(ImageComboProduttoriHardware.SelectedItem.Tag.ToString)
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    ' On a read error nothing is reloaded, and the model combo keeps its previous
                    ' content.
                    CaricaModelliHardware(SIDTipoHardwareSelezionato, SIDProduttoreHardwareSelezionato, GUID_NULLO)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Each of the three Guids must parse before the part number and notes are fetched. On any
    ''' error, the text boxes keep what they showed.
    ''' </summary>
    Private Sub ImageComboModelliHardware_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboModelliHardware.SelectedIndexChanged

        Dim SIDTipoHardwareSelezionato As Guid, SIDProduttoreHardwareSelezionato As Guid, SIDModelloHardwareSelezionato As Guid
        Dim Errore As Boolean = False

        If Not SwModelliHardwareInCaricamento Then

            Try
                SIDTipoHardwareSelezionato = New Guid(ImageComboTipiHardware.SelectedItem.Tag.ToString)
            Catch ex As Exception
                Errore = True
            End Try
            If Not Errore Then
                Try
                    SIDProduttoreHardwareSelezionato = New Guid(ImageComboProduttoriHardware.SelectedItem.Tag.ToString)
                Catch ex As Exception
                    Errore = True
                End Try
                If Not Errore Then
                    Try
                        SIDModelloHardwareSelezionato = New Guid(ImageComboModelliHardware.SelectedItem.Tag.ToString)
                    Catch ex As Exception
                        Errore = True
                    End Try
                    If Not Errore Then
                        RecuperaEVisualizzaPartNumberENote(SIDTipoHardwareSelezionato, SIDProduttoreHardwareSelezionato, SIDModelloHardwareSelezionato)
                    End If
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' The three locals start unset and are passed to the lookup dialog. When it returns True, they
    ''' become the targets reloaded and preselected at each level.
    ''' </summary>
    Private Sub ButtonDigitaPartNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDigitaPartNumber.Click

        Dim FormDigitaPartNumber As New FormAssociaAccessorioAModelloDigitaPartNumber
        Dim SIDTipoHardware As Guid, SIDProduttoreHardware As Guid, SIDModelloHardware As Guid

        If FormDigitaPartNumber.ShowDialogConDati(NomeServer, NomeDataBase, ConnectionTimeOut, SIDOrganizzazione, SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware) Then
            ' Type comes first because producers and models are filtered by it. Each loader is
            ' called directly because its flag suppresses the handler cascade.
            CaricaTipiHardware(SIDTipoHardware)
            CaricaProduttoriHardware(SIDTipoHardware, SIDProduttoreHardware)
            CaricaModelliHardware(SIDTipoHardware, SIDProduttoreHardware, SIDModelloHardware)
        End If

    End Sub

    ''' <summary>
    ''' Builds the type list from two queries on one connection: first the GUID_SISTEMA row, then
    ''' every other type ordered by description. The system type therefore sits at the top. Indice
    ''' counts across both queries, so the target's position is right. For example, with the system
    ''' row present, the third alphabetical type gets Indice 3.
    ''' </summary>
    Public Sub CaricaTipiHardware(ByVal SIDTipoHardwareDaCercare As Guid)

        Dim cn As SqlConnection
        Dim dr As SqlDataReader = Nothing
        Dim cmd As SqlCommand
        Dim SwErrore As Boolean
        Dim SQLString As String
        Dim Indice As Integer
        Dim SIDTipoHardware As Guid
        Dim DescrizioneTipoHardware As String
        Dim Index As Icone = New Icone
        Dim ImmIndex As Integer
        Dim ImageControlItem As ImageControlItem
        Dim SP As New SP(ConnectionTimeOut)

        ' Raised before Clear so that any selection change caused by clearing or refilling is
        ' ignored by ImageComboTipiHardware_SelectedIndexChanged.
        SwTipiHardwareInCaricamento = True

        Indice = 0

        ImageComboTipiHardware.Clear()

        ' The connection string comes from SP.StringaConnessione for the stored server and
        ' database.
        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' If the open fails, the message is dropped, no query runs and the combo stays empty.
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MsgErrore As String = ex.Message
        End Try

        If Not SwErrore Then

            SQLString = "Select SIDTipoHardware, DescrizioneTipoHardware"
            SQLString += " from TipiHardware"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString += "   and SIDTipoHardware = @SIDTipoHardware"

            SwErrore = False
            cmd = New SqlCommand(SQLString, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' This binds GUID_SISTEMA, not SIDTipoHardwareDaCercare, so the first query fetches
            ' only the system row, whatever target is passed.
            cmd.Parameters.AddWithValue("@SIDTipoHardware", GUID_SISTEMA)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MsgErrore As String = ex.Message
            End Try

            If Not SwErrore Then
                With dr
                    ' Only one row is read, which relies on SIDTipoHardware matching at most one
                    ' row per organization.
                    If .HasRows Then
                        .Read()
                        SIDTipoHardware = .GetGuid(0)
                        DescrizioneTipoHardware = Trim(.GetString(1))
                        ' The icon index is computed for this type, and the image is taken from
                        ' ImageListDinamica at that index.
                        ImmIndex = Index.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
                        ImageControlItem = New ImageControlItem
                        ImageControlItem.Image = Index.ImageListDinamica.Images(ImmIndex)
                        ImageControlItem.Text = DescrizioneTipoHardware
                        ' The Tag keeps the Guid that the handlers and ButtonOK_Click read back.
                        ImageControlItem.Tag = SIDTipoHardware
                        ImageComboTipiHardware.AddItem(ImageControlItem)

                        If SIDTipoHardware = SIDTipoHardwareDaCercare Then
                            ImageComboTipiHardware.SelectedIndex = Indice
                        End If
                        ' Indice grows only when an item is added, so it stays equal to the item
                        ' count for the second query.
                        Indice += 1
                    End If

                    .Close()
                End With
                dr = Nothing

                'Tutti gli altri
                SQLString = "Select SIDTipoHardware, DescrizioneTipoHardware"
                SQLString += " from TipiHardware"
                SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The <> filter leaves out the system row already added, so it does not appear
                ' twice.
                SQLString += "   and SIDTipoHardware <> @SIDTipoHardware"
                SQLString += " order by DescrizioneTipoHardware"

                SwErrore = False
                cmd = New SqlCommand(SQLString, cn)
                cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                cmd.Parameters.AddWithValue("@SIDTipoHardware", GUID_SISTEMA)
                Try
                    dr = cmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    Dim MsgErrore As String = ex.Message
                End Try
                If Not SwErrore Then
                    With dr
                        If .HasRows Then

                            Do While .Read()
                                SIDTipoHardware = .GetGuid(0)
                                DescrizioneTipoHardware = Trim(.GetString(1))
                                ImmIndex = Index.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardware)
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Image = Index.ImageListDinamica.Images(ImmIndex)
                                ImageControlItem.Text = DescrizioneTipoHardware
                                ImageControlItem.Tag = SIDTipoHardware
                                ImageComboTipiHardware.AddItem(ImageControlItem)

                                If SIDTipoHardware = SIDTipoHardwareDaCercare Then
                                    ImageComboTipiHardware.SelectedIndex = Indice
                                End If

                                Indice += 1
                            Loop

                        End If

                        .Close()
                    End With
                    dr = Nothing
                Else
                    ' If the second query fails, a placeholder with the forbidden icon and the
                    ' ACCESSO_NEGATO text is appended and the combo is disabled. The system row
                    ' from the first query stays in the list.
                    ImageControlItem = New ImageControlItem
                    ImageControlItem.Image = Index.ImageListDinamica.Images(Index.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                    ImageControlItem.Tag = SIDTipoHardware
                    ImageComboTipiHardware.AddItem(ImageControlItem)
                    ImageComboTipiHardware.Enabled = False
                End If
            Else
                ' The same placeholder is used when the first query fails. In that case the second
                ' query is not attempted.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Index.ImageListDinamica.Images(Index.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = SIDTipoHardware
                ImageComboTipiHardware.AddItem(ImageControlItem)
                ImageComboTipiHardware.Enabled = False
            End If

            ' The connection is closed on every path where it was opened.
            cn.Close()

        End If

        ' Fallback when the target was not found: the first item is selected. This is the system
        ' row when it exists, as at Load. It runs while the flag is still raised, so the type
        ' handler does not fire a reload.
        If ImageComboTipiHardware.SelectedIndex = -1 Then
            ImageComboTipiHardware.SelectedIndex = 0
        End If

        ' Cleared last. From here on, user changes to the type start the cascade.
        SwTipiHardwareInCaricamento = False

    End Sub

    ''' <summary>
    ''' Lists the producers of one type in description order and selects the target, or the first
    ''' producer if the target is missing. An empty result or a failure leaves the combo disabled,
    ''' and the fallback then selects nothing.
    ''' </summary>
    Public Sub CaricaProduttoriHardware(ByVal SIDTipoHardwareDaCercare As Guid, ByVal SIDProduttoreHardwareDaCercare As Guid)

        Dim cn As SqlConnection
        Dim dr As SqlDataReader = Nothing
        Dim cmd As SqlCommand
        Dim SwErrore As Boolean
        Dim SQLString As String
        Dim Indice As Integer
        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttore As String
        Dim Index As Icone = New Icone
        Dim ImmIndex As Integer
        Dim ImageControlItem As ImageControlItem
        Dim SP As New SP(ConnectionTimeOut)

        SwProduttoriHardwareInCaricamento = True

        Indice = 0

        ImageComboProduttoriHardware.Clear()
        ' Reset at the start so that a previous empty or failed load does not leave the combo or
        ' OK disabled. The branches below disable them again when needed.
        ImageComboProduttoriHardware.Enabled = True
        ButtonOK.Enabled = True

        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MsgErrore As String = ex.Message
        End Try

        If Not SwErrore Then

            SQLString = "Select SIDProduttoreHardware, DescrizioneProduttore"
            SQLString += " from ProduttoriHardware"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString += "   and SIDTipoHardware = @SIDTipoHardware"
            SQLString += " order by DescrizioneProduttore"

            SwErrore = False
            cmd = New SqlCommand(SQLString, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ' Filters by the type passed in, not by the type combo, so Load and the part-number
            ' lookup can load producers for a type given directly.
            cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareDaCercare)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MsgErrore As String = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows Then
                        Do While .Read()
                            SIDProduttoreHardware = .GetGuid(0)
                            DescrizioneProduttore = Trim(.GetString(1))
                            ' The icon is computed from the type, not the producer, so every
                            ' producer row shows the type's icon.
                            ImmIndex = Index.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardwareDaCercare)
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Index.ImageListDinamica.Images(ImmIndex)
                            ImageControlItem.Text = DescrizioneProduttore
                            ImageControlItem.Tag = SIDProduttoreHardware
                            ImageComboProduttoriHardware.AddItem(ImageControlItem)
                            If SIDProduttoreHardware = SIDProduttoreHardwareDaCercare Then
                                ImageComboProduttoriHardware.SelectedIndex = Indice
                            End If
                            Indice += 1
                        Loop
                    Else
                        ' An empty result leaves no selection and disables the combo. The fallback
                        ' below is therefore skipped, and the type handler then finds no
                        ' SelectedItem.
                        ImageComboProduttoriHardware.SelectedIndex = -1
                        ImageComboProduttoriHardware.Enabled = False

                    End If

                    .Close()
                End With
                dr = Nothing
            Else
                ' On a query failure, a single placeholder with the ACCESSO_NEGATO text is shown
                ' and the combo is disabled.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Index.ImageListDinamica.Images(Index.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = SIDProduttoreHardware
                ImageComboProduttoriHardware.AddItem(ImageControlItem)
                ImageComboProduttoriHardware.Enabled = False
            End If

            cn.Close()

        Else
            ' On a connection failure the combo is only disabled, with no placeholder.
            ImageComboProduttoriHardware.Enabled = False
        End If

        ' Only an enabled combo with no match falls back to the first producer. For example, the
        ' type handler passes GUID_NULLO, nothing matches, and index 0 is selected.
        If ImageComboProduttoriHardware.Enabled And ImageComboProduttoriHardware.SelectedIndex = -1 Then
            ImageComboProduttoriHardware.SelectedIndex = 0
        End If

        SwProduttoriHardwareInCaricamento = False

    End Sub

    ''' <summary>
    ''' Lists the models of a type and producer, and also fills the part number and notes boxes,
    ''' because programmatic selections here never reach RecuperaEVisualizzaPartNumberENote. If the
    ''' target is found, its values are shown straight away. Otherwise the first row's values are
    ''' kept for the fallback. Empty or failed loads disable the combo and OK and clear both boxes.
    ''' </summary>
    Public Sub CaricaModelliHardware(ByVal SIDTipoHardwareDaCercare As Guid, ByVal SIDProduttoreHardwareDaCercare As Guid, ByVal SIDModelloHardwareDaCercare As Guid)

        Dim cn As SqlConnection
        Dim dr As SqlDataReader = Nothing
        Dim cmd As SqlCommand
        Dim SwErrore As Boolean
        Dim SQLString As String
        Dim Indice As Integer
        Dim SIDModelloHardware As Guid
        Dim DescrizioneModello As String, PartNumber As String, NoteModello As String
        Dim Index As Icone = New Icone
        Dim ImmIndex As Integer
        Dim ImageControlItem As ImageControlItem
        Dim SP As New SP(ConnectionTimeOut)

        ' These hold the first row's part number and notes, so the fallback at the end can show
        ' them without another query.
        Dim PartNumberPrimaLista As String = ""
        Dim NoteModelloPrimaLista As String = ""
        Dim SwPrimaLista As Boolean = True

        SwModelliHardwareInCaricamento = True

        Indice = 0

        ImageComboModelliHardware.Clear()
        ImageComboModelliHardware.Enabled = True
        ButtonOK.Enabled = True

        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            Dim MsgErrore As String = ex.Message
        End Try

        If Not SwErrore Then

            SQLString = "Select SIDModelloHardware, DescrizioneModello, PartNumber, NoteModello"
            SQLString += " from ModelliHardware"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString += "   and SIDTipoHardware = @SIDTipoHardware"
            SQLString += "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            SQLString += " order by DescrizioneModello"

            SwErrore = False
            cmd = New SqlCommand(SQLString, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareDaCercare)
            cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareDaCercare)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                Dim MsgErrore As String = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows Then
                        Do While .Read()
                            SIDModelloHardware = .GetGuid(0)
                            DescrizioneModello = Trim(.GetString(1))
                            PartNumber = Trim(.GetString(2))
                            NoteModello = Trim(.GetString(3))
                            ' Only the first row read is captured. This is the row at index 0,
                            ' because items are added in the same order as they are read.
                            If SwPrimaLista Then
                                SwPrimaLista = False
                                PartNumberPrimaLista = PartNumber
                                NoteModelloPrimaLista = NoteModello
                            End If
                            ImmIndex = Index.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoHardwareDaCercare)
                            ImageControlItem = New ImageControlItem
                            ImageControlItem.Image = Index.ImageListDinamica.Images(ImmIndex)
                            ImageControlItem.Text = DescrizioneModello
                            ImageControlItem.Tag = SIDModelloHardware
                            ImageComboModelliHardware.AddItem(ImageControlItem)
                            ' Setting SelectedIndex while the flag is raised does not run the
                            ' model handler, so the text boxes are filled here directly.
                            If SIDModelloHardware = SIDModelloHardwareDaCercare Then
                                ImageComboModelliHardware.SelectedIndex = Indice
                                TextBoxPartNumber.Text = PartNumber
                                TextBoxNoteModello.Text = NoteModello
                            End If
                            Indice += 1
                        Loop
                    Else
                        ' With no models there is nothing to link, so OK is disabled together with
                        ' the combo.
                        ImageComboModelliHardware.Enabled = False
                        ImageComboModelliHardware.SelectedIndex = -1
                        ButtonOK.Enabled = False
                    End If

                    .Close()
                End With
                dr = Nothing
            Else
                ' On a query failure, the ACCESSO_NEGATO placeholder is shown, and both the combo
                ' and OK are disabled.
                ImageControlItem = New ImageControlItem
                ImageControlItem.Image = Index.ImageListDinamica.Images(Index.IMMAGINE_ICONA_IGNOTO_VIETATO)
                ImageControlItem.Text = My.Resources.ACCESSO_NEGATO
                ImageControlItem.Tag = SIDModelloHardware
                ImageComboModelliHardware.AddItem(ImageControlItem)
                ImageComboModelliHardware.Enabled = False
                ButtonOK.Enabled = False
            End If

            cn.Close()

        Else
            ' On a connection failure, the combo and OK are disabled without a placeholder. The
            ' boxes are cleared just below.
            ImageComboModelliHardware.Enabled = False
            ButtonOK.Enabled = False
        End If

        ' If the combo is enabled and no target matched, index 0 is selected and the first row's
        ' values are shown. For example, a producer change passes GUID_NULLO, so the
        ' alphabetically first model and its part number appear. A disabled combo always ends with
        ' empty boxes.
        If ImageComboModelliHardware.Enabled Then
            If ImageComboModelliHardware.SelectedIndex = -1 Then
                ImageComboModelliHardware.SelectedIndex = 0
                TextBoxPartNumber.Text = PartNumberPrimaLista
                TextBoxNoteModello.Text = NoteModelloPrimaLista
            End If
        Else
            TextBoxPartNumber.Text = ""
            TextBoxNoteModello.Text = ""
        End If

        ' Cleared last, so that user changes of model now refresh the part number and notes.
        SwModelliHardwareInCaricamento = False

    End Sub

    ''' <summary>
    ''' Looks up one model by organization, type, producer and model, and shows its trimmed part
    ''' number and notes. OK starts enabled. No matching row or a query failure clears the boxes and
    ''' disables OK. A connection failure shows the error message and disables OK.
    ''' </summary>
    Public Sub RecuperaEVisualizzaPartNumberENote(ByVal SIDTipoHardwareDaCercare As Guid, ByVal SIDProduttoreHardwareDaCercare As Guid, ByVal SIDModelloHardwareDaCercare As Guid)

        Dim cn As SqlConnection
        Dim dr As SqlDataReader = Nothing
        Dim cmd As SqlCommand
        Dim SwErrore As Boolean
        Dim MsgErrore As String = ""
        Dim SQLString As String
        Dim Indice As Integer
        Dim PartNumber As String, NoteModello As String

        ' Set optimistically here. Each failure path below turns it off again.
        ButtonOK.Enabled = True

        Dim SP As New SP(ConnectionTimeOut)

        cn = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            cn.Open()
        Catch ex As Exception
            SwErrore = True
            MsgErrore = ex.Message
        End Try

        If Not SwErrore Then

            SQLString = "Select PartNumber, NoteModello"
            SQLString += " from ModelliHardware"
            SQLString += " where SIDOrganizzazione = @SIDOrganizzazione"
            SQLString += "   and SIDTipoHardware = @SIDTipoHardware"
            SQLString += "   and SIDProduttoreHardware = @SIDProduttoreHardware"
            ' All four keys are bound, so the query matches only the model shown in the combos.
            SQLString += "   and SIDModelloHardware = @SIDModelloHardware"

            SwErrore = False
            cmd = New SqlCommand(SQLString, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            cmd.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardwareDaCercare)
            cmd.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardwareDaCercare)
            cmd.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardwareDaCercare)
            Try
                dr = cmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                MsgErrore = ex.Message
            End Try
            If Not SwErrore Then
                With dr
                    If .HasRows Then
                        ' Only the first row is read.
                        .Read()

                        PartNumber = Trim(.GetString(0))
                        NoteModello = Trim(.GetString(1))

                        TextBoxPartNumber.Text = PartNumber
                        TextBoxNoteModello.Text = NoteModello

                        Indice += 1
                    Else
                        ' No row for this model: the boxes are emptied and OK is disabled, so a
                        ' model without data cannot be linked.
                        TextBoxPartNumber.Text = ""
                        TextBoxNoteModello.Text = ""
                        ButtonOK.Enabled = False
                    End If

                    .Close()
                End With
                dr = Nothing
            Else
                ' A failed query is handled silently: boxes empty and OK off, with no message.
                TextBoxPartNumber.Text = ""
                TextBoxNoteModello.Text = ""
                ButtonOK.Enabled = False
            End If

            cn.Close()

        Else

            ' Only a failure to open the connection is reported to the user, in a critical message
            ' box.
            MsgBox(MsgErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            ButtonOK.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' The body is empty, so the combo's Load event causes no work here.
    ''' </summary>
    Private Sub ImageComboTipiHardware_Load(ByVal sender As Object, ByVal e As EventArgs) Handles ImageComboTipiHardware.Load
    End Sub

End Class
