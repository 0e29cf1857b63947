''' <summary>
''' Shows a workstation's user image from the database as a bitmap element on a print form.
''' InizializzaOggetto runs once per instance. It copies the element's fixed settings and the module
''' type and database version into the inherited fields, shows the default picture, and passes
''' CompatibilitàConModulo to ValorizzaImmagine. GeneraValoreAutomatico later takes a workstation
''' object and reads its stored image with a parameterized query. It then puts that image in
''' PictureBox, or falls back to the default or the forbidden placeholder. CompatibilitàConModulo
''' reads the values stored by InizializzaOggetto, so it only gives a real result after that call.
''' </summary>
Public Class OggettoImmaginePostazioneImmagineUtente
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' Display name built from PREFISSO_WS and the upper-cased resource text, in the form "[prefix:
    ''' TEXT]"; it is copied into NomeElemento_internal at initialization.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Immagine_utente.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IMP_OOO_WORKSTATION_OWNER_THUMBNAIL
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Resizing in both directions starts enabled and unlocked; these values seed both the current
    ''' and the default resize flags.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Upper bound 1, so this holds two bytes; ImmagineByte hands out this same instance on every
    ''' call.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The guard lets initialization run only once per instance, so a later call with another
        ' version or module type is ignored.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' Assigns the default picture's Image object itself, not a clone, unlike
            ' GeneraValoreAutomatico, which clones every image it shows.
            PictureBox.Image = PictureBoxDefault.Image

            ImpostaDimensioniOriginali()

            ' Must follow the assignments above, because CompatibilitàConModulo reads the stored
            ' module type and database version.
            ValorizzaImmagine(CompatibilitàConModulo)
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible; only the four workstation and hardware-object module types
            ' below can raise it.
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Example: database 3.4.2 gives compatible but not yet supported, and 3.5.0 or 4.0
                ' gives compatible; a two-part Version(3, 5) has build -1 and so also compares
                ' below 3.5.0.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilità
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            '--- In questo momento sto inserendo un file fittizio,
            '--- perchè i settings inizialmente popolano a vuoto la proprietà
            '--- mentre per questo oggetto deve necessariamente essere un valore ammissibile
            ArrayImmagine(0) = 0
            ' Whatever image is displayed, the byte form is always this two-byte array, never the
            ' PictureBox contents.
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Sub MostraProprietà()
        Dim frmImmagineProprietà As New OggettoImmagineBitmapProprietà
        frmImmagineProprietà.ShowDialogConDati(Me, False, False)
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here once
        ' the modal dialog returns.
        frmImmagineProprietà.Dispose()
    End Sub

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim Postazione As OggettoPostazione
        Dim sp As LanleRix.StoredProcedures.SP

        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Stringa As String
        Dim Reader As SqlClient.SqlDataReader
        Dim ArrayImmagine() As Byte
        Dim MSIStream As New System.IO.MemoryStream
        Dim MyImage As Image = Nothing
        Dim Errore As Boolean

        ' Oggetto must be an OggettoPostazione; any other type makes CType throw before anything
        ' changes.
        Postazione = CType(Oggetto, OggettoPostazione)
        sp = New LanleRix.StoredProcedures.SP(Postazione.ConnectionTimeOut)
        ' A workstation with the null GUID has no row to look up, so the default picture is shown
        ' and True is returned without touching the database.
        If Postazione.SIDPostazione = GUID_NULLO Then
            PictureBox.Image = CType(PictureBoxDefault.Image.Clone(), Image)
        Else
            Connessione = New SqlClient.SqlConnection(sp.StringaConnessione(Postazione.NomeServer, Postazione.NomeDataBase))
            Try
                Connessione.Open()
            Catch exSQL As Exception
                ' A failed open only sets Errore; the message is captured but not reported, and
                ' the forbidden placeholder is shown further down.
                Errore = True
                Dim MessaggioErrore As String = exSQL.Message
            End Try

            If Not Errore Then
                ' Filters on both organization and workstation SID through parameters; only the
                ' first returned row is read.
                Stringa = "Select ImmagineUtente"
                Stringa &= " from Postazioni"
                Stringa &= " where SIDOrganizzazione = @SIDOrganizzazione"
                Stringa &= "   and SIDPostazione = @SIDPostazione"
                Comando = New SqlClient.SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDPostazione", Postazione.SIDPostazione)

                Try
                    Reader = Comando.ExecuteReader
                Catch exSQL As Exception
                    Errore = True
                    Dim MessaggioErrore_M2 As String = exSQL.Message
                End Try

                If Not Errore Then
                    With Reader
                        If .HasRows Then
                            .Read()
                            Try
                                ' The cast throws if the column is NULL or not a byte array, and
                                ' Image.FromStream throws on unreadable data; both cases show the
                                ' forbidden placeholder but still return True.
                                ArrayImmagine = CType(.GetValue(0), Byte())
                                MSIStream.Write(ArrayImmagine, 0, ArrayImmagine.Length)
                                MSIStream.Position = 0
                                MyImage = Image.FromStream(MSIStream)
                                ' The PictureBox gets a clone, so the decoded image can be
                                ' disposed right away.
                                PictureBox.Image = CType(MyImage.Clone(), Image)
                                MyImage.Dispose()
                            Catch exImmagine As Exception
                                PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone(), Image)
                            End Try
                        Else
                            PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone(), Image)
                        End If
                        ' The reader is closed before the connection below, because a connection
                        ' cannot run other commands while a reader is open on it.
                        .Close()
                    End With
                Else
                    PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone(), Image)
                End If
                Connessione.Close()
            Else
                PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone(), Image)
            End If
        End If

        ' Dimensions are reset on every path, whichever picture ended up in PictureBox.
        ImpostaDimensioniOriginali()


        ' Only a failed open or a failed query returns False; a missing row or bad image data
        ' still returns True with the placeholder shown.
        Return Not Errore
    End Function

End Class
