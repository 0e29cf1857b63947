' Print-layout element that shows a workstation's icon as a bitmap, choosing the picture from the
' workstation data passed to GeneraValoreAutomatico. InizializzaOggetto copies the fixed settings
' held in the private fields into the base-class state once, puts in the default picture and hands
' the result of CompatibilitàConModulo to ValorizzaImmagine. CompatibilitàConModulo decides from
' the module type and database version stored during initialization. GeneraValoreAutomatico takes
' the icon from the LanleRix.IconeHardware image list, either directly for three special GUIDs or
' by querying the Postazioni table with a query that depends on the database version, and then
' calls ImpostaDimensioniOriginali.
Partial Public Class OggettoImmaginePostazioneManagerIconaPostazione
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' The label is the prefix and the resource text inside square brackets, with the resource text
    ''' upper-cased whatever its stored case.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WSM & ": " & My.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.MODULO_POSTAZIONE_ICONA
    ''' <summary>
    ''' True marks the element as filled automatically; it reaches the base class through
    ''' ControlloAutomatico_internal during initialization.
    ''' </summary>
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' The icon has a fixed size: resizing is off by default in both directions (NS and WE), and
    ''' both Lock flags are True, unlike the user-image element.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                                            ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)
        ' Impostazioni inizializzazione controllo
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            ' Relativo alle informazioni rentador di stampa
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente


            ' Relativo al singolo oggetto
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

            ' The default picture goes in first so ImpostaDimensioniOriginali runs on it;
            ' GeneraValoreAutomatico keeps the same order, setting the image and then calling it.
            Me.PictureBox.Image = Me.PictureBoxDefault.Image
            ImpostaDimensioniOriginali()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Starts as not compatible, so any module type other than the four tested below
            ' returns this value.
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Versions compare component by component: a database at 3.4.9 gives compatible
                ' but not yet supported, while 3.5.0 or later gives fully compatible.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
                Exit Property
            End If
        End Get
    End Property

    ''' <summary>
    ''' Declared with upper bound 1, so it holds two bytes; every read of ImmagineByte returns this
    ''' same array.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    ''' <summary>
    ''' Each read sets the first byte to zero (Nothing for a Byte is 0) and returns the shared
    ''' two-byte array, not an encoding of the picture shown.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ' Un attimo di fantasia
            ArrayImmagine(0) = Nothing
            Return ArrayImmagine
        End Get
    End Property


    ''' <summary>
    ''' Returns False only when opening the connection or running the query throws; a workstation
    ''' with no matching row still returns True, with the forbidden icon shown.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim Icona As New LanleRix.IconeHardware.Icone


        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader = Nothing

        Dim Postazione As OggettoPostazione
        ' Oggetto is converted implicitly, so it must hold an OggettoPostazione; any other type
        ' fails at this assignment.
        Postazione = Oggetto
        Dim Errore As Boolean
        Dim StringaSQL As String
        Dim VersioneRidotta As Version

        Dim SPCheck As New LanleRix.StoredProcedures.SP(Postazione.ConnectionTimeOut)

        ' The reduced version is read before the GUID test, and it is what picks the query further
        ' down.
        VersioneRidotta = SPCheck.VersioneRidottaDatabase(Postazione.NomeServer, _
                                                          Postazione.NomeDataBase)

        ' The null GUID and the unload and load workstation GUIDs map straight to fixed icons
        ' without opening a connection, so these cases never set Errore.
        Select Case Postazione.SIDPostazione
            Case FunzioniDiStampa.GUID_NULLO
                Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_VUOTA)
            Case FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_SCARICO)
            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO
                Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_CARICO)
            Case Else

                SqlConnection = New SqlClient.SqlConnection(SPCheck.StringaConnessione(Postazione.NomeServer, _
                                                                                       Postazione.NomeDataBase))

                ' An open failure only sets Errore; the Else branch below then shows the forbidden
                ' icon, and the method returns False.
                Try
                    SqlConnection.Open()
                Catch ex As System.Exception
                    Errore = True
                    Dim Dummy As String = ex.Message
                End Try

                If Errore = False Then
                    Try
                    ' Below 3.0.1 no lookup is made: the generic workstation icon is used for
                    ' every workstation.
                    Select Case VersioneRidotta
                        Case Is < New Version(3, 0, 1)
                            Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE)
                        ' The range is inclusive, so 3.0.1, 3.0.2 and 3.0.3 read the boolean
                        ' Contenitore column; anything above, such as 3.1.0, falls to Case Else.
                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                            StringaSQL = "Select Contenitore"
                            StringaSQL = StringaSQL & " from Postazioni"
                            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"
                            SqlCommand = New SqlClient.SqlCommand(StringaSQL, _
                                                                  SqlConnection)
                            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione)
                            SqlCommand.Parameters.AddWithValue("@SIDPostazione", Postazione.SIDPostazione)

                            Try
                                SqlDataReader = SqlCommand.ExecuteReader
                            Catch ex As System.Exception
                                Errore = True
                                Dim Dummy As String = ex.Message
                            End Try

                            If Errore = False Then
                                With SqlDataReader
                                    ' Only the first row is read; True picks the container icon
                                    ' and False the plain workstation icon, while no row picks the
                                    ' forbidden icon and leaves Errore False.
                                    If .HasRows = True Then
                                        .Read()
                                        If .GetBoolean(0) = True Then
                                            Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        Else
                                            Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE)
                                        End If
                                    Else
                                        Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_VIETATA)
                                    End If
                                    .Close()
                                End With
                            Else
                                Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_VIETATA)
                            End If
                        Case Else
                            ' From later versions the icon follows the workstation type: the
                            ' SIDTipoPostazione GUID read here is passed, with server, database
                            ' and organization, to CodiceIconaDinamicaPerSIDTipoPostazione, whose
                            ' result indexes the image list.
                            StringaSQL = "Select SIDTipoPostazione"
                            StringaSQL = StringaSQL & " from Postazioni"
                            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"
                            SqlCommand = New SqlClient.SqlCommand(StringaSQL, _
                                                                  SqlConnection)
                            SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione)
                            SqlCommand.Parameters.AddWithValue("@SIDPostazione", Postazione.SIDPostazione)
                            Dim SIDTipoPostazione As Guid
                            Try
                                SqlDataReader = SqlCommand.ExecuteReader
                            Catch ex As System.Exception
                                Errore = True
                                Dim Dummy As String = ex.Message
                            End Try

                            If Errore = False Then
                                With SqlDataReader
                                    If .HasRows = True Then
                                        .Read()
                                        SIDTipoPostazione = .GetGuid(0)
                                        Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.CodiceIconaDinamicaPerSIDTipoPostazione(Postazione.NomeServer, _
                                                                                                                                            Postazione.NomeDataBase, _
                                                                                                                                            Postazione.SIDOrganizzazione, _
                                                                                                                                            SIDTipoPostazione))
                                    Else
                                        Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_VIETATA)
                                    End If
                                    .Close()
                                End With
                            Else
                                Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_VIETATA)
                            End If
                    End Select

                    Finally
                        ' The reader is closed only when one was created, which is why it is
                        ' declared with a Nothing initializer: on the pre-3.0.1 path no query runs
                        ' and it stays Nothing, while the connection is closed on every path that
                        ' opened it.
                        If SqlDataReader IsNot Nothing Then SqlDataReader.Close()
                        SqlConnection.Close()
                    End Try
                Else
                    Me.PictureBox.Image = Icona.ImageListDinamica.Images(Icona.IMMAGINE_POSTAZIONE_VIETATA)
                End If
        End Select


        ' Runs after every branch, once the chosen icon is in the PictureBox.
        Me.ImpostaDimensioniOriginali()

        Return Not (Errore)

    End Function

    ''' <summary>
    ''' Shows the shared bitmap properties form for this element and disposes the form once
    ''' ShowDialogConDati returns.
    ''' </summary>
    Public Overrides Sub MostraProprietà()
        Dim FormImmagine As New OggettoImmagineBitmapProprietà
        FormImmagine.ShowDialogConDati( _
                                        CType(Me, OggettoImmagineBitmap), _
                                        False, _
                                        False _
                                     )
        FormImmagine.Dispose()

    End Sub

End Class
