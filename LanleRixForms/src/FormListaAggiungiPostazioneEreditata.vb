' Shows a modal picker listing the organization's postazioni that the database function
' FNTipoProblemaPostazioneAutorizzata marks as authorized for the parent level. On confirmation,
' it adds the chosen one as an authorized postazione of a level-two or level-three problem type.
' ShowDialogConDati stores the connection and key values in fields, picks the loader from which
' problem-type keys are set, and opens the dialog only if that loader succeeds. The loaders fill
' ImageComboBoxElementi with items whose Tag holds a postazione key. ButtonOK_Click reads that Tag
' back, calls the matching stored-procedure wrapper and sets the value ShowDialogConDati returns.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls


Public Class FormListaAggiungiPostazioneEreditata
    ''' <summary>
    ''' Result handed back by ShowDialogConDati. It becomes True only after ButtonOK_Click's
    ''' procedure reports no error. It stays False on cancel or when the dialog is never shown.
    ''' </summary>
    Dim ValoreRitorno_internal As Boolean = False
    Dim NomeServer_internal As String = ""
    Dim NomeDatabase_internal As String = ""
    ''' <summary>
    ''' Timeout passed to the SP and ModuliComuni helpers; ShowDialogConDati overwrites this default
    ''' before any loader runs.
    ''' </summary>
    Dim ConnectionTimeOut_internal As Int16 = 30
    ''' <summary>
    ''' The problem-type keys fix the hierarchy level: key 2 set with key 3 null means level two,
    ''' and both set means level three. Loading and saving both read these fields, so they must stay
    ''' unchanged while the dialog is open.
    ''' </summary>
    Dim SIDOrganizzazione_internal As Guid = GUID_NULLO
    Dim SIDTipoProblema1_internal As Guid = GUID_NULLO
    Dim SIDTipoProblema2_internal As Guid = GUID_NULLO
    Dim SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Supplies the image lists and icon codes used for the combo items.
    ''' </summary>
    Dim Icone_internal As New Icone

    ''' <summary>
    ''' The loaders and ButtonOK_Click read only the fields, so the assignments must come first. If
    ''' SIDTipoProblema2 is null, nothing is loaded, no dialog appears and False is returned at
    ''' once. Example: key 2 set and key 3 null uses the level-two loader; key 2 and key 3 both set
    ''' use the level-three loader.
    ''' </summary>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDatabase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal SIDOrganizzazione As Guid, _
                                      ByVal SIDTipoProblema1 As Guid, _
                                      ByVal SIDTipoProblema2 As Guid, _
                                      ByVal SIDTipoProblema3 As Guid) As Boolean
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3

        If SIDTipoProblema2 <> GUID_NULLO Then
            If SIDTipoProblema3 = GUID_NULLO Then
                If CaricaListaElementiDaApprovareTipoProblema2() Then
                    ' A loader returns True only after opening its connection, which means it has
                    ' already added the fixed "all elements" entry first. So index 0 exists here
                    ' and becomes the default choice.
                    ImageComboBoxElementi.SelectedIndex = 0
                    ShowDialog()
                End If
            Else
                If CaricaListaElementiDaApprovareTipoProblema3() Then
                    ImageComboBoxElementi.SelectedIndex = 0
                    ShowDialog()
                End If
            End If
        End If

        ' Reached after the modal dialog closes, since ShowDialog blocks until then.
        Return ValoreRitorno_internal
    End Function


#Region " Gestori Eventi "

    ''' <summary>
    ''' Localizes the texts first, then sets the tab order combo, OK, Cancel.
    ''' </summary>
    Private Sub FormAggiungiTipoRiparazioneAutorizzato_Load(ByVal sender As System.Object, ByVal e As EventArgs) Handles MyBase.Load
        GlobalizzaControlli()

        LabelDescrizioneElementoDaApprovare.BackColor = Color.Transparent
        Dim TabIndex As Integer = 0
        ImageComboBoxElementi.TabIndex = TabIndex : TabIndex += 1
        ButtonOK.TabIndex = TabIndex : TabIndex += 1
        ButtonAnnulla.TabIndex = TabIndex
    End Sub

    ''' <summary>
    ''' Takes every visible text from the resource file so the form follows the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()
        Me.Text = My.Resources.Resources.Selezionare_un_elemento
        LabelDescrizioneElementoDaApprovare.Text = My.Resources.Resources.Elemento
        ButtonOK.Text = My.Resources.Resources.OK
        ButtonAnnulla.Text = My.Resources.Resources.Annulla
    End Sub

    Public Function CaricaListaElementiDaApprovareTipoProblema1() As Boolean

    End Function

    ''' <summary>
    ''' Opens its own connection, adds the fixed first entry, then lists the organization's
    ''' postazioni except the load and unload ones, sorted by description. Shows the message and
    ''' returns False if opening or querying fails. An empty result still returns True, with only
    ''' the first entry in the combo.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema2() As Boolean
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean
        Dim Testo As String = ""
        Dim SPs As New SP(ConnectionTimeOut_internal)
        Dim ImageControlItem As ImageControlItem

        Dim sidElemento As Guid = GUID_NULLO
        Dim DescrizioneElemento As String = ""
        Dim SIDTipoElemento As Guid = GUID_NULLO

        Dim mc As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        ' The connection string is built by SP.StringaConnessione from the stored server and
        ' database names.
        cn = New SqlClient.SqlConnection(SPs.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not errore Then
            ImageControlItem = New ImageControlItem
            ImageControlItem.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ' The first entry's Tag is GUID_NULLO, and ButtonOK_Click passes it unchanged as the
            ' postazione key.
            ImageControlItem.Tag = GUID_NULLO
            ImageControlItem.Image = Icone_internal.ImageListDinamica().Images(Icone_internal.IMMAGINE_POSTAZIONE)
            ImageComboBoxElementi.AddItem(ImageControlItem)

            ' The fourth column is the function's per-row result. At level two it gets key 1 and
            ' GUID_NULLO for keys 2 and 3, so authorization is checked against the level-one
            ' parent.
            Testo = "select SIDPostazione, DescrizionePostazione, SIDTipoPostazione,"
            Testo &= "   dbo.FNTipoProblemaPostazioneAutorizzata(@SIDOrganizzazione,"
            Testo &= "         @SIDTipoProblema1,"
            Testo &= "         @GuidNullo,"
            Testo &= "         @GuidNullo,"
            Testo &= "         SIDPostazione)"
            Testo &= " from Postazioni"
            Testo &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Testo &= "   and SIDPostazione <> @SIDPostazioneCarico"
            Testo &= "   and SIDPostazione <> @SIDPostazioneScarico"
            Testo &= " order by DescrizionePostazione"

            ' The values go in as parameters, not into the query text, and AddWithValue takes
            ' their SQL types from the Guid values.
            cmd = New SqlClient.SqlCommand(Testo, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            cmd.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            cmd.Parameters.AddWithValue("@SIDPostazioneScarico", GUID_POSTAZIONE_SCARICO_250)
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not errore Then
                With dr
                    If .HasRows Then
                        Do While .Read
                            ' ctr restarts at 0 for each row and advances after each read. The
                            ' select's column order must therefore stay: SIDPostazione,
                            ' DescrizionePostazione, SIDTipoPostazione, function result.
                            Dim ctr As Int32 = 0


                            sidElemento = .GetGuid(ctr) : ctr += 1
                            DescrizioneElemento = Trim(.GetString(ctr)) : ctr += 1
                            SIDTipoElemento = .GetGuid(ctr) : ctr += 1

                            ' Only rows for which the function yields true become items; the rest
                            ' are skipped but still read.
                            If .GetBoolean(ctr) Then
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Tag = sidElemento
                                ' The icon depends on the postazione type; the icon-code lookup
                                ' also receives server, database and organization.
                                ImageControlItem.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, _
                                                                                                                                                   SIDOrganizzazione_internal, _
                                                                                                                                                   SIDTipoElemento))
                                ImageControlItem.Text = DescrizioneElemento
                                ImageComboBoxElementi.AddItem(ImageControlItem)
                            End If
                        Loop
                    End If
                    ' The reader is closed before the connection below, since a connection with an
                    ' open reader cannot run other commands.
                    .Close()
                End With
            End If
            cn.Close()
        End If
        Return Not errore
    End Function

    ''' <summary>
    ''' Works exactly like the level-two loader, including return values and the fixed first entry.
    ''' The one difference is that the function receives key 2 as well. Authorization is therefore
    ''' checked against the level-two parent rather than level one.
    ''' </summary>
    Public Function CaricaListaElementiDaApprovareTipoProblema3() As Boolean
        Dim cn As SqlClient.SqlConnection
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader = Nothing
        Dim errore As Boolean
        Dim Testo As String = ""
        Dim SPs As New SP(ConnectionTimeOut_internal)
        Dim ImageControlItem As ImageControlItem

        Dim sidElemento As Guid = GUID_NULLO
        Dim DescrizioneElemento As String = ""
        Dim SIDTipoElemento As Guid = GUID_NULLO

        Dim mc As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        cn = New SqlClient.SqlConnection(SPs.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            cn.Open()
        Catch ex As Exception
            errore = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        End Try

        If Not errore Then
            ImageControlItem = New ImageControlItem
            ImageControlItem.Text = My.Resources.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
            ImageControlItem.Tag = GUID_NULLO
            ImageControlItem.Image = Icone_internal.ImageListDinamica().Images(Icone_internal.IMMAGINE_POSTAZIONE)
            ImageComboBoxElementi.AddItem(ImageControlItem)

            Testo = "select SIDPostazione, DescrizionePostazione, SIDTipoPostazione,"
            ' Arguments in order: organization, key 1, key 2, GUID_NULLO for key 3, and the row's
            ' own SIDPostazione.
            Testo &= "   dbo.FNTipoProblemaPostazioneAutorizzata(@SIDOrganizzazione,"
            Testo &= "         @SIDTipoProblema1,"
            Testo &= "         @SIDTipoProblema2,"
            Testo &= "         @GuidNullo,"
            Testo &= "         SIDPostazione)"
            Testo &= " from Postazioni"
            Testo &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Testo &= "   and SIDPostazione <> @SIDPostazioneCarico"
            Testo &= "   and SIDPostazione <> @SIDPostazioneScarico"
            Testo &= " order by DescrizionePostazione"

            cmd = New SqlClient.SqlCommand(Testo, cn)
            cmd.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione_internal)
            cmd.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1_internal)
            cmd.Parameters.AddWithValue("@SIDTipoProblema2", SIDTipoProblema2_internal)
            cmd.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
            cmd.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            cmd.Parameters.AddWithValue("@SIDPostazioneScarico", GUID_POSTAZIONE_SCARICO_250)
            Try
                dr = cmd.ExecuteReader
            Catch ex As Exception
                errore = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
            End Try

            If Not errore Then
                With dr
                    If .HasRows Then
                        Do While .Read
                            Dim ctr As Int32 = 0


                            sidElemento = .GetGuid(ctr) : ctr += 1
                            DescrizioneElemento = Trim(.GetString(ctr)) : ctr += 1
                            SIDTipoElemento = .GetGuid(ctr) : ctr += 1

                            If .GetBoolean(ctr) Then
                                ImageControlItem = New ImageControlItem
                                ImageControlItem.Tag = sidElemento
                                ImageControlItem.Image = Icone_internal.ImageListIconeDinamiche_internal.Images(Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer_internal, NomeDatabase_internal, _
                                                                                                                                                   SIDOrganizzazione_internal, _
                                                                                                                                                   SIDTipoElemento))
                                ImageControlItem.Text = DescrizioneElemento
                                ImageComboBoxElementi.AddItem(ImageControlItem)
                            End If
                        Loop
                    End If
                    .Close()
                End With
            End If
            cn.Close()
        End If
        Return Not errore
    End Function

#End Region

    ''' <summary>
    ''' Reads the chosen key from the selected item's Tag and branches on keys 2 and 3 exactly as
    ''' ShowDialogConDati did, so it calls the wrapper matching the loader that filled the list. On
    ''' a procedure error it shows the description and leaves the dialog open for another choice. On
    ''' success it sets the return value, informs the user and closes.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonOK.Click
        Dim SIDElemento As Guid
        Dim SPs As New SP(ConnectionTimeOut_internal)

        ' Tag holds either a postazione key or GUID_NULLO from the first entry.
        SIDElemento = ImageComboBoxElementi.SelectedItem.Tag
        If SIDTipoProblema2_internal <> GUID_NULLO Then
            If SIDTipoProblema3_internal = GUID_NULLO Then
                ' The level-two wrapper gets keys 1 and 2; the level-three wrapper below also gets
                ' key 3, each followed by the chosen postazione.
                SPs.SPTipoProblema2AggiungiPostazioneAutorizzata(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDElemento)
            Else
                SPs.SPTipoProblema3AggiungiPostazioneAutorizzata(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDElemento)
            End If
        End If

        ' Error flag and description are read from the same SP instance that ran the procedure.
        If SPs.ErroreProcedura Then
            MsgBox(SPs.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
        Else
            ValoreRitorno_internal = True
            MsgBox(My.Resources.Resources.L_oggetto_è_stato_aggiunto_correttamente, MsgBoxStyle.Information, My.Resources.Resources.Attenzione)
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Cancel resets the result to False before closing, so ShowDialogConDati returns False.
    ''' </summary>
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ButtonAnnulla.Click
        ValoreRitorno_internal = False
        Close()
    End Sub
End Class
