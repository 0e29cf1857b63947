' Print-layout element that shows the user picture stored for a workstation, decoding the bytes of
' the ImmagineUtente column into the PictureBox. Initialization works as in the icon element: the
' settings are copied once into base-class state, the default picture is set and ValorizzaImmagine
' receives the compatibility result. GeneraValoreAutomatico shows a copy of the default picture
' for the null GUID, a copy of the forbidden picture when the connection, query, row or decoding
' fails, and the decoded image otherwise. It then disposes the image shown before, within the
' limits set below, and calls ImpostaDimensioniOriginali.
Partial Public Class OggettoImmaginePostazioneManagerImmagineUtente
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' Label built as in the icon element, from the bracketed prefix and the upper-cased user-image
    ''' resource text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WSM & ": " & My.Resources.Immagine_utente.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.MODULO_POSTAZIONE_IMMAGINE_UTENTE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' Unlike the icon element, a user picture can be resized in both directions by default, and
    ''' neither direction is locked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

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

            ' This assigns the default picture's own Image object, not a copy; the disposal test
            ' at the end of GeneraValoreAutomatico skips that object so the default is kept.
            Me.PictureBox.Image = Me.PictureBoxDefault.Image
            ImpostaDimensioniOriginali()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' For example, a database at 3.4.9 gives compatible but not yet supported, and
                ' 3.5.0 or later gives fully compatible.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
                Exit Property
            End If
        End Get
    End Property

    Private ArrayImmagine(1) As Byte

    ''' <summary>
    ''' Each read zeroes the first byte and returns the same two-byte array held by the instance.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ' Un attimo di fantasia
            ArrayImmagine(0) = Nothing
            Return ArrayImmagine
        End Get
    End Property


    ''' <summary>
    ''' Shows the shared bitmap properties form for this element, then disposes the form.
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


    ''' <summary>
    ''' Returns False only when the connection cannot be opened or the query throws; a missing row
    ''' or undecodable data shows the forbidden picture but returns True.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim Stream As New System.IO.MemoryStream

        Dim Foto() As Byte
        Dim Postazione As OggettoPostazione
        Dim Immagine As Image = Nothing
        ' The image shown on entry is kept so it can be disposed after the new one is in place.
        Dim ImmaginePrecedente As Image = Me.PictureBox.Image


        Dim SqlConnection As SqlClient.SqlConnection
        Dim SqlCommand As SqlClient.SqlCommand
        Dim SqlDataReader As SqlClient.SqlDataReader
        Dim Errore As Boolean
        Dim StringaSQL As String

        ' Implicit conversion, so Oggetto must hold an OggettoPostazione.
        Postazione = Oggetto

        Dim SPCheck As New LanleRix.StoredProcedures.SP(Postazione.ConnectionTimeOut)


        Select Case Postazione.SIDPostazione
            Case FunzioniDiStampa.GUID_NULLO
                ' A clone is shown, so disposing the current image on a later call never reaches
                ' the default picture's object.
                Me.PictureBox.Image = CType(Me.PictureBoxDefault.Image.Clone, System.Drawing.Image)
            Case Else

                SqlConnection = New SqlClient.SqlConnection(SPCheck.StringaConnessione(Postazione.NomeServer, _
                                                                                       Postazione.NomeDataBase))

                ' A failed open only sets Errore; the Else branch shows the forbidden picture.
                Try
                    SqlConnection.Open()
                Catch ex As System.Exception
                    Errore = True
                    Dim Dummy As String = ex.Message
                End Try

                If Errore = False Then
                    StringaSQL = "Select ImmagineUtente"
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
                            ' Only the first row is used.
                            If .HasRows = True Then
                                .Read()
                                Try
                                    ' GetValue returns Object; converting a NULL column to Byte()
                                    ' throws, and the Catch below turns that into the forbidden
                                    ' picture.
                                    Foto = .GetValue(0)

                                    Stream.Write(Foto, 0, Foto.Length)
                                    ' Write leaves the position at the end, so it is reset to 0
                                    ' for FromStream to read the bytes from the start.
                                    Stream.Position = 0

                                    Immagine = System.Drawing.Image.FromStream(Stream)

                                    ' The PictureBox receives a clone, which lets the decoded
                                    ' image be disposed at once.
                                    Me.PictureBox.Image = CType(Immagine.Clone, System.Drawing.Image)
                                    Immagine.Dispose()
                                Catch ex As System.Exception
                                    Me.PictureBox.Image = CType(Me.PictureBoxDefaultVietato.Image.Clone, System.Drawing.Image)
                                End Try

                            Else
                                Me.PictureBox.Image = CType(Me.PictureBoxDefaultVietato.Image.Clone, System.Drawing.Image)
                            End If
                            .Close()
                        End With
                    Else
                        Me.PictureBox.Image = CType(Me.PictureBoxDefaultVietato.Image.Clone, System.Drawing.Image)
                    End If

                    SqlConnection.Close()
                Else
                    Me.PictureBox.Image = CType(Me.PictureBoxDefaultVietato.Image.Clone, System.Drawing.Image)
                End If
        End Select


        ' The old image is disposed only when it exists, is no longer displayed and is not the
        ' default picture's object set during initialization; every picture placed by this method
        ' is a clone, so disposing it on the next call leaves the default pictures untouched.
        If ImmaginePrecedente IsNot Nothing AndAlso _
           ImmaginePrecedente IsNot Me.PictureBox.Image AndAlso _
           ImmaginePrecedente IsNot Me.PictureBoxDefault.Image Then
            ImmaginePrecedente.Dispose()
        End If

        ' Called after the final image is set, matching the order used in InizializzaOggetto.
        Me.ImpostaDimensioniOriginali()

        Return Not (Errore)

    End Function

End Class
