' Lets the user pick a coverage type for a supplier and contract pair and saves it as authorized
' for a problem type at one of three levels. ShowDialogConDati is the only entry point. It
' initializes the form once and stores the identifiers in fields. It then labels a two-node
' supplier/contract tree and picks one of three loaders by checking which of SIDTipoProblema2 and
' SIDTipoProblema3 equal GUID_NULLO. The loaders fill the combo with an "all" entry, then the
' GUID_SISTEMA coverage marked as default, then the other coverages sorted by description; the
' level 2 and 3 loaders also filter rows through a database function evaluated at the parent
' level. The dialog is shown only if loading succeeded, and ButtonOK_Click uses the same level
' test to call the matching stored procedure wrapper; its DialogResult becomes the function's
' return value.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware


''' <summary>
''' Form per permettere l'associazione di un supporto tecnico ad un elemento.
''' </summary>
Public Class FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato

    ''' <summary>
    ''' Guard for InizializzaControllo: only the first call stores the server, database and timeout
    ''' and builds the helpers, so later calls on the same instance keep the first values even if
    ''' different ones are passed.
    ''' </summary>
    Private SwControlloInizializzato As Boolean = False
    Private NomeServer As String = ""
    Private NomeDatabase As String = ""
    Private ConnectionTimeOut As Short = 30


    ''' <summary>
    ''' The three problem type identifiers select the level used everywhere: level 1 when
    ''' SIDTipoProblema2 is GUID_NULLO, level 2 when only SIDTipoProblema3 is GUID_NULLO, level 3
    ''' when neither is.
    ''' </summary>
    Private SIDOrganizzazione As Guid = GUID_NULLO
    Private SIDTipoProblema1 As Guid = GUID_NULLO
    Private SIDTipoProblema2 As Guid = GUID_NULLO
    Private SIDTipoProblema3 As Guid = GUID_NULLO
    ''' <summary>
    ''' Supplier and contract have no initializer and are always set by ShowDialogConDati;
    ''' GUID_NULLO in either one means "all" in the tree labels.
    ''' </summary>
    Private SIDFornitore As Guid
    Private SIDContratto As Guid

    ''' <summary>
    ''' Icon source, stored procedure wrapper and common modules are created in
    ''' InizializzaControllo, so they stay Nothing until that method has run.
    ''' </summary>
    Private Icone As Icone
    Private LogiXSP As SP
    Private ModuliComuni As LanleRix.ModuliComuni.ModuliComuni

    ''' <summary>
    ''' One-time setup that copies the connection settings into fields and builds the helper objects
    ''' the loaders and the OK handler depend on.
    ''' </summary>
    Private Sub InizializzaControllo(ByVal NomeServer As String,
                                     ByVal NomeDatabase As String,
                                     ByVal ConnectionTimeOut As Short)

        If Not SwControlloInizializzato Then
            SwControlloInizializzato = True

            Me.NomeServer = NomeServer
            Me.NomeDatabase = NomeDatabase
            Me.ConnectionTimeOut = ConnectionTimeOut

            ' The SP wrapper takes the timeout here and later supplies both the connection string
            ' for the loaders and the save calls in ButtonOK_Click.
            LogiXSP = New SP(ConnectionTimeOut)

            Icone = New Icone

            ModuliComuni = New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut)

            ' The tree shares the dynamic image list, so the IndexOfKey lookups in
            ' ShowDialogConDati resolve against the same images that the combo items use.
            TreeViewFornitoreContratto.ImageList = Icone.ImageListDinamica
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when the dialog was closed by a successful save in ButtonOK_Click. If the
    ''' chosen loader fails, ShowDialog is never called, DialogResult keeps its default, and the
    ''' result is False.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String,
                                      ByVal NomeDatabase As String,
                                      ByVal ConnectionTimeOut As Short,
                                      ByVal SIDOrganizzazione As Guid,
                                      ByVal SIDTipoProblema1 As Guid,
                                      ByVal SIDTipoProblema2 As Guid,
                                      ByVal SIDTipoProblema3 As Guid,
                                      ByVal SIDFornitore As Guid,
                                      ByVal SIDContratto As Guid) As Boolean

        ' Must come first, because the tree icons and the loaders below use Icone and LogiXSP,
        ' which are created only here.
        InizializzaControllo(NomeServer, NomeDatabase, ConnectionTimeOut)

        ' Copied into fields because the loaders and ButtonOK_Click read the fields, not these
        ' parameters.
        Me.SIDOrganizzazione = SIDOrganizzazione
        Me.SIDTipoProblema1 = SIDTipoProblema1
        Me.SIDTipoProblema2 = SIDTipoProblema2
        Me.SIDTipoProblema3 = SIDTipoProblema3
        Me.SIDFornitore = SIDFornitore
        Me.SIDContratto = SIDContratto

        ' Both nodes are created with empty text, and the level branches below fill it in; the
        ' tree is not cleared here, so each call appends a new supplier node.
        Dim TreeNodeFornitore As TreeNode = TreeViewFornitoreContratto.Nodes.Add("")

        ' IndexOfKey returns -1 when the key is missing from the image list, which leaves the node
        ' without an image instead of failing.
        TreeNodeFornitore.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)
        TreeNodeFornitore.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_FORNITORE)

        Dim TreeNodeContratto As TreeNode = TreeNodeFornitore.Nodes.Add("")

        TreeNodeContratto.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)
        TreeNodeContratto.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_CONTRATTO)

        ' Expanding the supplier node keeps the contract child visible without a click.
        TreeNodeFornitore.Expand()

        ' Level 1: no second-level problem type, so the labels use the plain "all" resources and
        ' the unfiltered loader runs.
        If SIDTipoProblema2 = GUID_NULLO Then
            ' With no supplier the contract is never looked up, even if SIDContratto is set; both
            ' nodes show the generic texts.
            If SIDFornitore = GUID_NULLO Then
                TreeNodeFornitore.Text = My.Resources.TUTTI_I_FORNITORI

                TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI
            Else
                ' The supplier description is read from the database with the same connection
                ' settings, scoped by organization.
                TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                   SIDOrganizzazione, SIDFornitore)

                ' A known supplier with a null contract means every contract of that supplier.
                If SIDContratto = GUID_NULLO Then
                    TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI_PER_IL_FORNITORE
                Else
                    TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                          SIDOrganizzazione, SIDFornitore, SIDContratto)
                End If
            End If

            ' ShowDialog runs only on success; on failure the loader has already shown the error,
            ' and this method returns False.
            If CaricaTipiCoperturaPerTipoProblema1() Then
                Me.ShowDialog()
            End If
        Else
            ' Levels 2 and 3 share the same "authorized for the parent element" labels and differ
            ' only in which loader runs.
            If SIDTipoProblema3 = GUID_NULLO Then
                If SIDFornitore = GUID_NULLO Then
                    TreeNodeFornitore.Text = My.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

                    TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                Else
                    TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                       SIDOrganizzazione, SIDFornitore)

                    If SIDContratto = GUID_NULLO Then
                        TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                    Else
                        TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                              SIDOrganizzazione, SIDFornitore, SIDContratto)
                    End If
                End If

                ' Level 2 loader, which keeps only coverages for which the database function
                ' returns true at level 1.
                If CaricaTipiCoperturaPerTipoProblema2() Then
                    Me.ShowDialog()
                End If
            Else
                If SIDFornitore = GUID_NULLO Then
                    TreeNodeFornitore.Text = My.Resources.TUTTI_I_FORNITORI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE

                    TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                Else
                    TreeNodeFornitore.Text = LeggiDescrizioneFornitore(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                       SIDOrganizzazione, SIDFornitore)

                    If SIDContratto = GUID_NULLO Then
                        TreeNodeContratto.Text = My.Resources.TUTTI_I_CONTRATTI_AUTORIZZATI_PER_L_ELEMENTO_GENITORE
                    Else
                        TreeNodeContratto.Text = LeggiDescrizioneContratto350(NomeServer, NomeDatabase, ConnectionTimeOut,
                                                                              SIDOrganizzazione, SIDFornitore, SIDContratto)
                    End If
                End If

                ' Level 3 loader, which keeps only coverages for which the database function
                ' returns true at level 2.
                If CaricaTipiCoperturaPerTipoProblema3() Then
                    Me.ShowDialog()
                End If
            End If
        End If

        ' DialogResult becomes OK only in ButtonOK_Click after the stored procedure reports no
        ' error.
        Return Me.DialogResult = DialogResult.OK
    End Function

    ''' <summary>
    ''' Runs when ShowDialog first displays the form, after ShowDialogConDati has already filled the
    ''' tree and combo.
    ''' </summary>
    Private Sub FormAggiungiFornitoreContrattoTipoCoperturaAutorizzato_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        Me.LabelDescrizioneFornitoreEContratto.BackColor = Color.Transparent
        Me.LabelDescrizioneTipoCopertura.BackColor = Color.Transparent

        ' Tab order is set in code: combo 0, OK 1, Annulla 2, so the coverage choice gets focus
        ' first.
        Dim TabIndex As Integer = 0

        ImageComboTipiCopertura.TabIndex = TabIndex
        TabIndex += 1

        ButtonOK.TabIndex = TabIndex
        TabIndex += 1

        ButtonAnnulla.TabIndex = TabIndex

    End Sub

    ''' <summary>
    ''' Globalizza i controlli del form.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        ' All visible texts come from resources, so the form has no hard-coded captions.
        Me.Text = My.Resources.Selezionare_un_elemento

        LabelDescrizioneFornitoreEContratto.Text = My.Resources.Fornitore_e_contratto
        LabelDescrizioneTipoCopertura.Text = My.Resources.Tipo_copertura

        ButtonOK.Text = My.Resources.OK
        ButtonAnnulla.Text = My.Resources.Annulla
    End Sub


    ''' <summary>
    ''' Level 1 loader. It opens its own connection and adds the "all coverage types" entry. A first
    ''' query finds the GUID_SISTEMA coverage of the contract and adds it with a default suffix; a
    ''' second query adds the rest sorted by description. On success it selects index 0 and returns
    ''' True. On any failure it shows the message, disables the combo and returns False.
    ''' </summary>
    Public Function CaricaTipiCoperturaPerTipoProblema1() As Boolean

        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStringa As String = ""
        Dim SIDCopertura As Guid
        Dim Descrizione As String = ""

        ' A new connection is built per load from the wrapper's connection string; it is closed at
        ' the end only if it was opened.
        Dim SQLConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer,
                                                                                                              NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            ' Added before any query, so index 0 is always this "all" entry, which carries
            ' GUID_NULLO as coverage. Choosing it saves GUID_NULLO as the coverage.
            Dim Copertura1 As OggettoFornitoreContrattoTipoCopertura = _
                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, GUID_NULLO,
                                                               "", "",
                                                               My.Resources.TUTTI_I_TIPI_DI_COPERTURA_PER_IL_CONTRATTO)

            Dim ImageControlItem As ImageControlItem = New ImageControlItem

            ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
            ImageControlItem.Text = Copertura1.DescrizioneCopertura
            ' The Tag holds the whole object, so ButtonOK_Click can read the SIDCopertura of
            ' whichever item is selected.
            ImageControlItem.Tag = Copertura1

            ImageComboTipiCopertura.AddItem(ImageControlItem)

            ' The first query asks only for the GUID_SISTEMA coverage row, so the default row
            ' always sits right after the "all" entry.
            SQLStringa = "select SIDCopertura, DescrizioneCopertura"
            SQLStringa += "  from ContrattiTipiCopertura"
            SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLStringa += "    and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"

            Dim SQLCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLStringa,
                                                                              SQLConnection)

            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With SQLDataReader
                    If .HasRows Then
                        Dim Indice As Integer

                        ' Only one row is read, because the filter on a single SIDCopertura yields
                        ' at most one match per contract.
                        .Read()

                        Indice = 0
                        ' Indice walks the columns in select order: 0 is SIDCopertura, 1 is
                        ' DescrizioneCopertura.
                        SIDCopertura = .GetGuid(Indice) : Indice += 1
                        ' The description is trimmed and then tagged as default, so " Base "
                        ' becomes "Base (" plus the Predefinita resource plus ")".
                        Descrizione = .GetString(Indice).Trim & " (" & My.Resources.Predefinita & ")"

                        Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                            New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                       "", "", Descrizione)

                        ImageControlItem = New ImageControlItem

                        ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                        ImageControlItem.Text = Fornitore.DescrizioneCopertura
                        ImageControlItem.Tag = Fornitore

                        ImageComboTipiCopertura.AddItem(ImageControlItem)
                    End If

                    ' The reader must be closed before the next command runs on the same
                    ' connection, because an SqlConnection allows only one open reader unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                ' The second query excludes GUID_SISTEMA so the default row is not listed twice,
                ' and sorts the rest alphabetically after it.
                SQLStringa = "select SIDCopertura, DescrizioneCopertura"
                SQLStringa += "  from ContrattiTipiCopertura"
                SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
                SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
                SQLStringa += "    and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
                SQLStringa += "  order by DescrizioneCopertura"

                SQLCommand = New SqlClient.SqlCommand(SQLStringa,
                                                      SQLConnection)

                Try
                    SQLDataReader = SQLCommand.ExecuteReader()
                Catch ex As Exception
                    DescrizioneErrore = ex.Message
                    Errore = True
                End Try

                ' If this query fails, items added so far stay in the combo, but the combo is
                ' disabled below.
                If Not Errore Then
                    With SQLDataReader
                        If .HasRows Then
                            Dim Indice As Integer

                            While .Read
                                Indice = 0
                                SIDCopertura = .GetGuid(Indice) : Indice += 1
                                Descrizione = .GetString(Indice).Trim

                                Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                               "", "", Descrizione)

                                ImageControlItem = New ImageControlItem

                                ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Fornitore.DescrizioneCopertura
                                ImageControlItem.Tag = Fornitore

                                ImageComboTipiCopertura.AddItem(ImageControlItem)
                            End While
                        End If

                        .Close()
                    End With
                End If
            End If

            ' Reached only when Open succeeded.
            SQLConnection.Close()
        End If

        ' On error the combo is disabled and nothing is selected, so its SelectedItem stays unset.
        If Errore Then
            MsgBox(DescrizioneErrore, vbCritical, My.Resources.Attenzione)
            ImageComboTipiCopertura.Enabled = False
        Else
            ' Index 0 is the "all" entry, so the default choice saves GUID_NULLO as the coverage.
            ImageComboTipiCopertura.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Level 2 loader. It follows the level 1 steps, but each query also returns the result of
    ''' dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato for the row, and only rows
    ''' where that bit is true are added. The combo can therefore end up with only the "all
    ''' authorized" entry.
    ''' </summary>
    Public Function CaricaTipiCoperturaPerTipoProblema2() As Boolean

        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStringa As String
        Dim SIDCopertura As Guid
        Dim Descrizione As String = ""
        Dim SwTipoProblema2Autorizzato As Boolean

        Dim SQLConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer,
                                                                                                              NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            ' The first entry uses the "all elements authorized for the parent object" text, again
            ' with GUID_NULLO as coverage.
            Dim Copertura1 As OggettoFornitoreContrattoTipoCopertura =
                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, GUID_NULLO,
                                                               "", "",
                                                               My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)

            Dim ImageControlItem As ImageControlItem = New ImageControlItem

            ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
            ImageControlItem.Text = Copertura1.DescrizioneCopertura
            ImageControlItem.Tag = Copertura1

            ImageComboTipiCopertura.AddItem(ImageControlItem)

            SQLStringa = "select SIDCopertura, DescrizioneCopertura,"
            ' Function arguments in order: organization, SIDTipoProblema1, GUID_NULLO for the
            ' second and third levels, then the row's supplier, contract and coverage, so the
            ' check runs at level 1, the parent of level 2.
            SQLStringa += "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
            SQLStringa += "         '" & SIDTipoProblema1.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         SIDFornitore,"
            SQLStringa += "         SIDContratto,"
            SQLStringa += "         SIDCopertura)"
            SQLStringa += "  from ContrattiTipiCopertura"
            SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLStringa += "    and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"

            Dim SQLCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLStringa,
                                                                              SQLConnection)

            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With SQLDataReader
                    If .HasRows Then
                        Dim Indice As Integer

                        .Read()

                        Indice = 0
                        SIDCopertura = .GetGuid(Indice) : Indice += 1
                        Descrizione = .GetString(Indice).Trim & " (" & My.Resources.Predefinito & ")" : Indice += 1
                        ' Column 2 is the function result; GetBoolean needs a non-null bit, so the
                        ' function must return a value for every row.
                        SwTipoProblema2Autorizzato = .GetBoolean(Indice)

                        ' When the function returns false, the default row is skipped, and the
                        ' combo has no default entry.
                        If SwTipoProblema2Autorizzato Then
                            Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                                New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                           "", "", Descrizione)

                            ImageControlItem = New ImageControlItem

                            ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                            ImageControlItem.Text = Fornitore.DescrizioneCopertura
                            ImageControlItem.Tag = Fornitore

                            ImageComboTipiCopertura.AddItem(ImageControlItem)
                        End If
                    End If

                    .Close()
                End With
            End If

            ' This query is built and run even if the first one failed; Errore is never reset, so
            ' the load is still reported as a failure.
            SQLStringa = "select SIDCopertura, DescrizioneCopertura,"
            SQLStringa += "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
            SQLStringa += "         '" & SIDTipoProblema1.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         SIDFornitore,"
            SQLStringa += "         SIDContratto,"
            SQLStringa += "         SIDCopertura)"
            SQLStringa += "  from ContrattiTipiCopertura"
            SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLStringa += "    and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
            SQLStringa += "  order by DescrizioneCopertura"

            SQLCommand = New SqlClient.SqlCommand(SQLStringa,
                                                  SQLConnection)

            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With SQLDataReader
                    If .HasRows Then
                        Dim Indice As Integer

                        While .Read
                            Indice = 0
                            SIDCopertura = .GetGuid(Indice) : Indice += 1
                            Descrizione = .GetString(Indice).Trim : Indice += 1
                            ' The same authorization bit decides for each ordinary coverage row
                            ' whether it is offered.
                            SwTipoProblema2Autorizzato = .GetBoolean(Indice)

                            If SwTipoProblema2Autorizzato Then
                                Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                               "", "", Descrizione)

                                ImageControlItem = New ImageControlItem

                                ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Fornitore.DescrizioneCopertura
                                ImageControlItem.Tag = Fornitore

                                ImageComboTipiCopertura.AddItem(ImageControlItem)
                            End If
                        End While
                    End If

                    .Close()
                End With
            End If

            SQLConnection.Close()
        End If

        If Errore Then
            MsgBox(DescrizioneErrore, vbCritical, My.Resources.Attenzione)
            ImageComboTipiCopertura.Enabled = False
        Else
            ' Index 0 is the "all authorized" entry added before the queries.
            ImageComboTipiCopertura.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Level 3 loader, identical to the level 2 loader except that the function also receives
    ''' SIDTipoProblema2, so each coverage is checked at level 2, the parent of level 3.
    ''' </summary>
    Public Function CaricaTipiCoperturaPerTipoProblema3() As Boolean

        Dim SQLDataReader As SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim SQLStringa As String
        Dim SIDCopertura As Guid
        Dim Descrizione As String = ""
        Dim SwTipoProblema2Autorizzato As Boolean

        Dim SQLConnection As SqlClient.SqlConnection = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer,
                                                                                                              NomeDatabase))
        Try
            SQLConnection.Open()
        Catch ex As Exception
            Errore = True
            DescrizioneErrore = ex.Message
        End Try

        If Not Errore Then
            Dim Copertura1 As OggettoFornitoreContrattoTipoCopertura =
                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, GUID_NULLO,
                                                               "", "",
                                                               My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)

            Dim ImageControlItem As ImageControlItem = New ImageControlItem

            ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
            ImageControlItem.Text = Copertura1.DescrizioneCopertura
            ImageControlItem.Tag = Copertura1

            ImageComboTipiCopertura.AddItem(ImageControlItem)

            SQLStringa = "select SIDCopertura, DescrizioneCopertura,"
            SQLStringa += "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
            SQLStringa += "         '" & SIDTipoProblema1.ToString & "',"
            ' Third argument is SIDTipoProblema2 instead of GUID_NULLO, which moves the check one
            ' level down; the fourth stays GUID_NULLO.
            SQLStringa += "         '" & SIDTipoProblema2.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         SIDFornitore,"
            SQLStringa += "         SIDContratto,"
            SQLStringa += "         SIDCopertura)"
            SQLStringa += "  from ContrattiTipiCopertura"
            SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLStringa += "    and SIDCopertura = '" & GUID_SISTEMA.ToString & "'"

            Dim SQLCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQLStringa,
                                                                              SQLConnection)

            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With SQLDataReader
                    If .HasRows Then
                        Dim Indice As Integer

                        .Read()

                        Indice = 0
                        SIDCopertura = .GetGuid(Indice) : Indice += 1
                        ' The default row is checked by the same function before it is added, like
                        ' every other row.
                        Descrizione = .GetString(Indice).Trim & " (" & My.Resources.Predefinita & ")" : Indice += 1
                        SwTipoProblema2Autorizzato = .GetBoolean(Indice)

                        If SwTipoProblema2Autorizzato Then
                            Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                                New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                           "", "", Descrizione)

                            ImageControlItem = New ImageControlItem

                            ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                            ImageControlItem.Text = Fornitore.DescrizioneCopertura
                            ImageControlItem.Tag = Fornitore

                            ImageComboTipiCopertura.AddItem(ImageControlItem)
                        End If
                    End If

                    .Close()
                End With
            End If

            ' As in the level 2 loader, this second query runs even when the first failed, and
            ' Errore stays True if it did.
            SQLStringa = "select SIDCopertura, DescrizioneCopertura,"
            SQLStringa += "   dbo.FNTipoProblemaFornitoreContrattoTipoCoperturaAutorizzato('" & SIDOrganizzazione.ToString & "',"
            SQLStringa += "         '" & SIDTipoProblema1.ToString & "',"
            SQLStringa += "         '" & SIDTipoProblema2.ToString & "',"
            SQLStringa += "         '" & GUID_NULLO.ToString & "',"
            SQLStringa += "         SIDFornitore,"
            SQLStringa += "         SIDContratto,"
            SQLStringa += "         SIDCopertura)"
            SQLStringa += "  from ContrattiTipiCopertura"
            SQLStringa += "  where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            SQLStringa += "    and SIDFornitore = '" & SIDFornitore.ToString & "'"
            SQLStringa += "    and SIDContratto = '" & SIDContratto.ToString & "'"
            SQLStringa += "    and SIDCopertura <> '" & GUID_SISTEMA.ToString & "'"
            SQLStringa += "  order by DescrizioneCopertura"

            SQLCommand = New SqlClient.SqlCommand(SQLStringa,
                                                  SQLConnection)

            Try
                SQLDataReader = SQLCommand.ExecuteReader()
            Catch ex As Exception
                DescrizioneErrore = ex.Message
                Errore = True
            End Try

            If Not Errore Then
                With SQLDataReader
                    If .HasRows Then
                        Dim Indice As Integer

                        While .Read
                            Indice = 0
                            SIDCopertura = .GetGuid(Indice) : Indice += 1
                            Descrizione = .GetString(Indice).Trim : Indice += 1
                            SwTipoProblema2Autorizzato = .GetBoolean(Indice)

                            If SwTipoProblema2Autorizzato Then
                                Dim Fornitore As OggettoFornitoreContrattoTipoCopertura =
                                    New OggettoFornitoreContrattoTipoCopertura(SIDFornitore, SIDContratto, SIDCopertura,
                                                                               "", "", Descrizione)

                                ImageControlItem = New ImageControlItem

                                ImageControlItem.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_COPERTURA)
                                ImageControlItem.Text = Fornitore.DescrizioneCopertura
                                ImageControlItem.Tag = Fornitore

                                ImageComboTipiCopertura.AddItem(ImageControlItem)
                            End If
                        End While
                    End If

                    .Close()
                End With
            End If

            SQLConnection.Close()
        End If

        If Errore Then
            MsgBox(DescrizioneErrore, vbCritical, My.Resources.Attenzione)
            ImageComboTipiCopertura.Enabled = False
        Else
            ImageComboTipiCopertura.SelectedIndex = 0
        End If

        Return Not Errore

    End Function

    ''' <summary>
    ''' Saves the chosen coverage using the same level test as ShowDialogConDati, so the stored
    ''' procedure always matches the loader that filled the combo.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonOK.Click

        ' SelectedItem is set because the dialog is shown only after a successful load, which
        ' selects index 0; supplier and contract are taken from the fields, not from the Tag.
        Dim Copertura As OggettoFornitoreContrattoTipoCopertura = CType(ImageComboTipiCopertura.SelectedItem.Tag, OggettoFornitoreContrattoTipoCopertura)

        ' Level 1 save: only SIDTipoProblema1 is passed as a problem type.
        If SIDTipoProblema2 = GUID_NULLO Then
            LogiXSP.SPTipoProblema1AggiungiFornitoreContrattoTipoCoperturaAutorizzato(NomeServer,
                                                                                   NomeDatabase,
                                                                                   False,
                                                                                   SIDOrganizzazione,
                                                                                   SIDTipoProblema1,
                                                                                   SIDFornitore,
                                                                                   SIDContratto,
                                                                                   Copertura.SIDCopertura)
        Else
            ' Level 2 passes the first two problem types; level 3 passes all three.
            If SIDTipoProblema3 = GUID_NULLO Then
                LogiXSP.SPTipoProblema2AggiungiFornitoreContrattoTipoCoperturaAutorizzato(NomeServer,
                                                                                       NomeDatabase,
                                                                                       False,
                                                                                       SIDOrganizzazione,
                                                                                       SIDTipoProblema1,
                                                                                       SIDTipoProblema2,
                                                                                       SIDFornitore,
                                                                                       SIDContratto,
                                                                                       Copertura.SIDCopertura)
            Else
                LogiXSP.SPTipoProblema3AggiungiFornitoreContrattoTipoCoperturaAutorizzato(NomeServer,
                                                                                       NomeDatabase,
                                                                                       False,
                                                                                       SIDOrganizzazione,
                                                                                       SIDTipoProblema1,
                                                                                       SIDTipoProblema2,
                                                                                       SIDTipoProblema3,
                                                                                       SIDFornitore,
                                                                                       SIDContratto,
                                                                                       Copertura.SIDCopertura)
            End If
        End If

        ' ErroreProcedura is read right after the call; on error the message appears and the form
        ' stays open, so the user can pick again or cancel.
        If LogiXSP.ErroreProcedura Then
            MsgBox(LogiXSP.DescrizioneErrore,
                   vbCritical,
                   My.Resources.Attenzione)
        Else
            MsgBox(My.Resources.L_oggetto_è_stato_aggiunto_correttamente,
                   vbInformation,
                   My.Resources.Attenzione)

            ' Setting OK before Close is what makes ShowDialogConDati return True.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
