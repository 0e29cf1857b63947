''' <summary>
''' Dialog that edits a workstation type's description and 16x16 icon. The caller reads the result
''' from the return value of ShowDialogConDati, not from DialogResult.
''' </summary>
Public Class FormProprietàTipoPostazione

#Region "Variabili membro"
    ''' <summary>
    ''' Supplies the index of the IMMAGINE_POSTAZIONE_VIETATA image, returned on cancel or failed
    ''' save, and the icon code looked up after a successful save.
    ''' </summary>
    Private Icone_internal As New LanleRix.IconeHardware.Icone

    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    ''' <summary>
    ''' 30 seconds until ShowDialogConDati overwrites it with the caller's value.
    ''' </summary>
    Private ConnectionTimeOut_internal As Int16 = 30
    Private SIDOrganizzazione_internal As Guid
    Private SIDTipoPostazione_internal As Guid
    Private DescrizioneTipoPostazione_internal As String = ""
    ''' <summary>
    ''' Zero means a new type is being added and non-zero means an existing one is being edited. It
    ''' is also the value ShowDialogConDati returns.
    ''' </summary>
    Private TipoIcona_internal As Integer = 0
#End Region

#Region "Metodi pubblici"
    ''' <summary>
    ''' Modifica il nome e l'icona del tipo postazione nel database
    ''' </summary>
    ''' <param name="NomeServer">Nome del server SQL che contiene il database</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="ConnectionTimeOut">Timeout della connessione espresso in secondi</param>
    ''' <param name="Nodo">Nodo che contiene i dati relativi al tipo postazione da modificare</param>
    ''' <param name="SIDOrganizzazione">SID dell'organizzazione cui appartiene il tipo postazione</param>
    ''' <param name="TipoPostazione">SID del tipo postazione da modificare</param>
    ''' <param name="DescrizioneTipoPostazione">Nuova descrizione del tipo postazione</param>
    ''' <returns>Identificativo dell'icona da associare al tipo postazione</returns>
    Public Function ShowDialogConDati(ByVal NomeServer As String, _
                                      ByVal NomeDataBase As String, _
                                      ByVal ConnectionTimeOut As Int16, _
                                      ByVal Nodo As TreeNode, _
                                      ByVal SIDOrganizzazione As System.Guid, _
                                      ByVal TipoPostazione As System.Guid, _
                                      ByRef DescrizioneTipoPostazione As String) _
                                      As Integer
        ' Returns the new icon code after a successful save. Returns the
        ' IMMAGINE_POSTAZIONE_VIETATA index after Cancel, Esc or a failed save. Closing from the
        ' title bar returns the value read from the node's Tag.
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Reader As SqlClient.SqlDataReader = Nothing
        Dim SwErrore As Boolean
        Dim Istruzione As String
        Dim Immagine() As Byte
        Dim AreaDatiBinaria As New System.IO.MemoryStream

        '******************************************************
        'Assegna le variabili globali
        '******************************************************
        Me.NomeServer_internal = NomeServer
        Me.NomeDatabase_internal = NomeDataBase
        Me.ConnectionTimeOut_internal = ConnectionTimeOut
        ' Built with the timeout only; here it just supplies the connection string.
        Dim LogiXSP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Me.SIDOrganizzazione_internal = SIDOrganizzazione
        Me.SIDTipoPostazione_internal = TipoPostazione
        ' Tag is read late-bound, so the node's Tag object must expose TipoIcona, and Nodo must
        ' not be Nothing.
        Me.TipoIcona_internal = Nodo.Tag.TipoIcona

        '******************************************************
        'se sta modificando
        '******************************************************
        If Me.TipoIcona_internal Then
            ' On an edit, the current name comes from the tree node, not the database.
            Me.TextBoxDescrizioneTipo.Text = Nodo.Text
            'Crea la connessione al database
            Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(Me.NomeServer_internal, NomeDatabase_internal))
            ' If the connection cannot be opened, the error text is kept only locally and the
            ' dialog still opens without the stored icon.
            Try
                Connessione.Open()
            Catch objException As Exception
                SwErrore = True
                Dim DescrizioneErrore As String = objException.Message
            End Try

            '******************************************************
            'recupera l'icona
            '******************************************************
            If Not SwErrore Then
                ' The TipoIcona column is read as raw image bytes, not as a number.
                Istruzione = "Select TipoIcona"
                Istruzione = Istruzione & " from TipiPostazione"
                Istruzione = Istruzione & " where SIDOrganizzazione = @SIDOrganizzazione"
                Istruzione = Istruzione & "   and SIDTipoPostazione = @SIDTipoPostazione"

                Comando = New SqlClient.SqlCommand(Istruzione, Connessione)
                ' Both GUIDs are sent in their string form.
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", Me.SIDOrganizzazione_internal.ToString)
                Comando.Parameters.AddWithValue("@SIDTipoPostazione", Me.SIDTipoPostazione_internal.ToString)
                Try
                    Reader = Comando.ExecuteReader
                Catch objException As Exception
                    Dim DescrizioneErrore As String = objException.Message
                    SwErrore = True
                End Try

                If Not SwErrore Then
                    With Reader
                        ' Only the first row is used. With no row the button keeps its current
                        ' image.
                        If .HasRows Then
                            .Read()
                            Try
                                ' GetValue returns Object; a NULL column cannot convert to a Byte
                                ' array, so that case ends up in the Catch and no image is shown.
                                Immagine = Reader.GetValue(0)
                            Catch objException As Exception
                                SwErrore = True
                                Dim DescrizioneErrore As String = objException.Message
                            End Try
                            If Not SwErrore Then
                                ' The stream is never closed: an Image created by FromStream needs
                                ' its stream open for the image's whole lifetime.
                                AreaDatiBinaria.Write(Immagine, 0, Immagine.Length)
                                AreaDatiBinaria.Position = 0
                                Me.ButtonSfoglia.Image = Drawing.Image.FromStream(AreaDatiBinaria)
                            End If
                        End If
                        ' The reader is closed before the connection, which is still in use until
                        ' then.
                        .Close()
                    End With
                End If ' not swerrore
                Connessione.Close()
            End If 'not swerrore

        Else
            '******************************************************
            'se sta aggiungendo un tipo
            '******************************************************
            Me.TextBoxDescrizioneTipo.Text = My.Resources.Nuovo_tipo_postazione
        End If

        ' Blocks until the dialog closes. The trimmed description is written back to the ByRef
        ' argument however it closed, so callers must check the return value.
        Me.ShowDialog()

        '******************************************************
        'Assegna le variabili globali
        '******************************************************
        DescrizioneTipoPostazione = Trim(Me.TextBoxDescrizioneTipo.Text)

        Return Me.TipoIcona_internal
    End Function
#End Region

#Region "Form e controlli"
    '**************************************************************************************************************
    '*** FormLoad
    '**************************************************************************************************************
    ''' <summary>
    ''' Inizializza le variabili e gli oggetti sul form
    ''' </summary>
    ''' <param name="sender">Parametro standard degli oggetti VB</param>
    ''' <param name="e">Parametro standard degli oggetti VB</param>
    Private Sub FormProprietàTipoHardware_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '******************************************************
        'Inserisce le stringhe nelle lingue supportate
        '******************************************************
        Call Me.GlobalizzaControlli()

        ' The designer background colour is replaced at run time by the standard control colour.
        Me.LabelDescrizioneTipo.BackColor = System.Drawing.SystemColors.Control

        '******************************************************
        'imposta i tabindex
        '******************************************************
        Dim Tabidx As Integer = 0
        ' Tab order is set here and overrides the designer: browse, description, help, OK, cancel.
        Me.ButtonSfoglia.TabIndex = Tabidx : Tabidx += 1
        Me.TextBoxDescrizioneTipo.TabIndex = Tabidx : Tabidx += 1
        Me.ButtonHelp.TabIndex = Tabidx : Tabidx += 1
        Me.ButtonOK.TabIndex = Tabidx : Tabidx += 1
        Me.ButtonAnnulla.TabIndex = Tabidx

    End Sub
    '''<summary>
    ''' Globalize pubblica i controlli del form secondo la lingua del Sistema Operativo
    ''' </summary>
    Public Sub GlobalizzaControlli()
        'Assegna titolo a form
        Me.Text = My.Resources.Proprietà_tipo_postazione

        'assegna il testo a tutti i controlli
        Me.LabelDescrizioneTipo.Text = My.Resources.Descrizione_tipo
        Me.ButtonOK.Text = My.Resources.OK
        Me.ButtonAnnulla.Text = My.Resources.Annulla
    End Sub
#End Region

#Region "Bottoni"
    '**************************************************************************************************************
    '*** pulsante ANNULLA
    '**************************************************************************************************************
    Private Sub ButtonAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAnnulla.Click
        ' IndexOfKey gives -1 if the image list has no image with that key.
        Me.TipoIcona_internal = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
        ' The designer gives this button DialogResult.Cancel, and the form uses it as
        ' CancelButton, so Esc also runs this handler.
        Me.Close()
    End Sub

    '**************************************************************************************************************
    '*** pulsante OK
    '**************************************************************************************************************
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        '**********************************************
        'aggiorna la riga
        '**********************************************
        Dim LogiXSP As New LanleRix.StoredProcedures.SP(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.ConnectionTimeOut_internal)

        ' Whatever format was loaded, the icon is stored as BMP bytes.
        Dim AreaDatiBinaria As New System.IO.MemoryStream
        ' Requires the button to hold an image. One is set only by a successful load from the
        ' database or from a file; without one the user is asked to load an image.
        If Me.ButtonSfoglia.Image Is Nothing Then
            MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
            Exit Sub
        End If
        Me.ButtonSfoglia.Image.Save(AreaDatiBinaria, System.Drawing.Imaging.ImageFormat.Bmp)
        Dim myData() As Byte = AreaDatiBinaria.ToArray

        ' The description is saved as typed; only the copy handed back to the caller is trimmed.
        Call LogiXSP.SPTipoPostazioneCreaOModifica(Me.NomeServer_internal, Me.NomeDatabase_internal, False, Me.SIDOrganizzazione_internal, Me.SIDTipoPostazione_internal, myData, Me.TextBoxDescrizioneTipo.Text)

        If Not LogiXSP.ErroreProcedura Then
            ' The icon code is looked up again by SID, so the caller gets the code for the image
            ' just saved.
            Me.TipoIcona_internal = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(Me.NomeServer_internal, Me.NomeDatabase_internal, Me.SIDOrganizzazione_internal, Me.SIDTipoPostazione_internal)
            Me.Close()
        Else
            MsgBox(LogiXSP.DescrizioneErrore, vbCritical, My.Resources.Attenzione)
            ' The dialog stays open so the user can retry or cancel.
            Me.TipoIcona_internal = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
        End If

    End Sub

    '**************************************************************************************************************
    '*** pulsante HELP
    '**************************************************************************************************************
    Private Sub ButtonHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonHelp.Click
        Dim Help35 As New LanleRix.StoredProcedures.Help35
        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(30)
        ModuliComuni.ShowHelp(Me, Help35.HelpFile, HelpNavigator.Topic, Help35.TPAssetSchedePostazione)
    End Sub

    '**************************************************************************************************************
    '*** pulsante SFOGLIA per la ricerca dell’immagine
    '**************************************************************************************************************
    Private Sub ButtonSfoglia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSfoglia.Click
        Dim ApriDialogo As New OpenFileDialog
        Dim Directory_Install_LanleRix As String = ""
        Dim Immagine As Image
        Dim VersioneDB As New Version(0, 0, 0)
        Dim NomeServerInstallazione As String = ""
        Dim NomeDatabaseInstallazione As String = ""
        Dim ChiaviRegistro As New LanleRix.Registry.ChiaviRegistro


        ApriDialogo.DefaultExt = "bmp"
        ApriDialogo.Filter = My.Resources.File_di_tipo_immagine & " (*.BMP; *.PNG; *.JPG)|*.BMP; *.PNG; *.JPG|" & My.Resources.Tutti_i_file & " (*.*)|*.*"
        ' FilterIndex is 1-based, so the image filter is preselected.
        ApriDialogo.FilterIndex = 1

        'legge la chiave di registro che indica dove è installato LanleRixNet
        Call ChiaviRegistro.LeggiChiaveLMSoftwareGarbeVoLanleRixNet(VersioneDB, NomeServerInstallazione, NomeDatabaseInstallazione)
        'imposta la directory iniziale pari al sottodirectory contenente le immagini standard
        Directory_Install_LanleRix = NomeServerInstallazione & "\images"
        'verifica che il directory delle immagini esista e, se esiste lo utilizza per la ricerca;
        'se non esiste, apre lo sfoglia dal punto in cui l’utente l’aveva lasciato nella precedente apertura
        If System.IO.Directory.Exists(Directory_Install_LanleRix) = True Then
            ' Used only when it exists. Otherwise the dialog opens in its default folder.
            ApriDialogo.InitialDirectory = Directory_Install_LanleRix
        End If
        ' Restores the process current directory after the dialog closes, so choosing a file does
        ' not change where relative paths resolve.
        ApriDialogo.RestoreDirectory = True

        ' Cancelling the file dialog leaves the current icon unchanged.
        If ApriDialogo.ShowDialog() = DialogResult.OK Then
            'carica l’immagine selezionata nell’oggetto immagine
            Try
                Immagine = Image.FromFile(ApriDialogo.FileName)
            Catch EccezioneImmagine As Exception
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Exit Sub
            End Try

            'verifica che le dimensioni dell’immagine siano corrette
            If Not (Immagine.Height = 16) Or Not (Immagine.Width = 16) Then
                ' Only images of exactly 16x16 pixels are accepted. For any other size the
                ' previous icon stays.
                MsgBox(My.Resources.Formato_immagine_non_valido_Caricare_una_immagine_16x16, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                Immagine.Dispose()
                Exit Sub
            Else
                ' An image from FromFile keeps its file locked while the image is in use.
                Me.ButtonSfoglia.Image = Immagine
            End If
        End If

    End Sub
#End Region

End Class
