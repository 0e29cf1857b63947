''' <summary>
''' Print-form image element that, in ticket modules, shows the user image stored in the Postazioni
''' table for the contact's workstation. InizializzaOggetto copies the private constants below into
''' the inherited state once and shows a design-time placeholder. CompatibilitàConModulo uses the
''' module type and database version stored there. GeneraValoreAutomatico always queries the
''' database with the workstation passed in, replaces the placeholder with the stored image or a
''' "forbidden" placeholder, and then resizes the control.
''' </summary>
Public Class OggettoImmagineTicketContattoImmagineUtente

    ''' <summary>
    ''' Display label shaped as "[prefix: RESOURCE TEXT]", with the resource text upper-cased.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Immagine_utente.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.Ticket_Contatto_Immagine_utente
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    ''' <summary>
    ''' Each RESIZABLE default is copied into both the current and the default resize switch; the
    ''' LOCK values go to separate lock switches.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Two-element buffer (indices 0 and 1); ImmagineByte returns this same instance on every call.
    ''' </summary>
    Dim ArrayImmagine(1) As Byte

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As LanleRix.ModuliStampa.TipoModulo, ByVal FontFormatString As String)
        ' Guarded by SwControlloInizializzato_internal, so only the first call stores version,
        ' module and constants.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' Must follow the assignments above, because ValorizzaImmagine receives
            ' CompatibilitàConModulo, which reads the stored module and version.
            PictureBox.Image = PictureBoxDefault.Image
            ImpostaDimensioniOriginali()
            ValorizzaImmagine(CompatibilitàConModulo)

        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim OutCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            ' The four ticket module types accept the element; any other module stays "not
            ' compatible".
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Example: version 3.4.0 gives "compatible but not yet supported", and 3.5.0 or
                ' later gives "compatible".
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    OutCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    OutCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
            Return OutCompatibilità
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ' Only byte 0 is set; the picture itself comes from the database, not from this array.
            ArrayImmagine(0) = 0

            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Sub MostraProprietà()
        ' The dialog is disposed once ShowDialogConDati returns.
        Dim Temp2 As New OggettoImmagineBitmapProprietà
        Temp2.ShowDialogConDati(Me, False, False)
        Temp2.Dispose()
    End Sub

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim MyPostazione As OggettoPostazione
        Dim ConnessioneLocale As SqlClient.SqlConnection
        Dim DataReaderLocale As SqlClient.SqlDataReader
        Dim CommandSQL As SqlClient.SqlCommand
        Dim SwErrore As Boolean
        Dim StringaSQL As String
        Dim b() As Byte
        Dim ms As New System.IO.MemoryStream
        Dim i As Image = Nothing

        ' Implicit conversion; it throws if Oggetto does not hold an OggettoPostazione.
        MyPostazione = Oggetto
        Dim MyCLS_SP As New StoredProcedures.SP(MyPostazione.ConnectionTimeOut)

        ' No check for a missing workstation here: every call opens a connection and runs the
        ' query.
        ConnessioneLocale = New SqlClient.SqlConnection(MyCLS_SP.StringaConnessione(MyPostazione.NomeServer, MyPostazione.NomeDataBase))

        ' An open failure sets SwErrore; the "forbidden" placeholder is shown and the method
        ' returns False.
        Try
            ConnessioneLocale.Open()
        Catch Ecc As Exception
            SwErrore = True
            Dim Dummy As String = Ecc.Message
        End Try

        If Not SwErrore Then

            ' Reads ImmagineUtente for one organisation and workstation pair, with both GUIDs
            ' passed as string parameters.
            StringaSQL = "Select ImmagineUtente"
            StringaSQL = StringaSQL & " from Postazioni"
            StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"

            CommandSQL = New SqlClient.SqlCommand(StringaSQL, ConnessioneLocale)
            CommandSQL.Parameters.AddWithValue("@SIDOrganizzazione", MyPostazione.SIDOrganizzazione.ToString)
            CommandSQL.Parameters.AddWithValue("@SIDPostazione", MyPostazione.SIDPostazione.ToString)

            Try
                ' A failed query sets SwErrore, so the result is False, and the connection is
                ' still closed below.
                DataReaderLocale = CommandSQL.ExecuteReader
            Catch Ecc2 As Exception
                SwErrore = True
                Dim Dummy2 As String = Ecc2.Message
            End Try

            If Not SwErrore Then
                With DataReaderLocale
                    If .HasRows Then
                        ' Only the first matching row is used.
                        .Read()

                        Try
                            ' A NULL value arrives as DBNull; the cast to Byte() throws, and the
                            ' catch shows the "forbidden" placeholder without setting SwErrore.
                            b = .GetValue(0)
                            ms.Write(b, 0, b.Length)
                            ms.Position = 0
                            ' The decoded image stays tied to the stream, so the control gets a
                            ' clone and the finally block disposes both the image and the stream.
                            i = Image.FromStream(ms)
                            PictureBox.Image = i.Clone()

                        Catch Eccezzione As Exception
                            PictureBox.Image = PictureBoxDefaultVietato.Image.Clone() 'Immagine non presente

                        Finally
                            If i IsNot Nothing Then i.Dispose()
                            ms.Dispose()
                        End Try

                    Else
                        ' No row found: the "forbidden" placeholder is shown, and the result is
                        ' still True.
                        PictureBox.Image = PictureBoxDefaultVietato.Image.Clone() 'Immagine non presente
                    End If
                    ' The reader is closed before the connection.
                    .Close()
                End With
            Else
                PictureBox.Image = PictureBoxDefaultVietato.Image.Clone() 'Immagine non presente
            End If

            ConnessioneLocale.Close()
        Else
            PictureBox.Image = PictureBoxDefaultVietato.Image.Clone() 'Immagine non presente
        End If

        ' Resizes to the image chosen on any path above.
        ImpostaDimensioniOriginali()

        ' False only when the connection or the query failed.
        Return Not SwErrore

    End Function

End Class
