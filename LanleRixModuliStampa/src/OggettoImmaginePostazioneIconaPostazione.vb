' Print-form element that shows a workstation's icon as a picture. It is set up once through
' InizializzaOggetto and later filled by GeneraValoreAutomatico for a concrete OggettoPostazione.
' InizializzaOggetto copies this class's fixed settings into the base-class fields and shows the
' default picture. CompatibilitàConModulo reads the module type stored there to decide which form
' types may hold the element. GeneraValoreAutomatico picks an image from the Icone image list:
' reserved workstation GUIDs come first, and otherwise a query whose shape depends on the database
' server version decides.
Imports System.Drawing.Printing
Imports LanleRix.StoredProcedures

Public Class OggettoImmaginePostazioneIconaPostazione
    ''' <summary>
    ''' Display name built as "[" + the workstation prefix + ": " + the upper-cased Icona resource
    ''' text + "]"; it becomes NomeElemento_internal during initialisation.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_WS & ": " & My.Resources.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.IconaPostazione
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE
    ''' <summary>
    ''' The icon is not resizable in either direction by default and both lock flags are set, the
    ''' opposite of the text-box elements, whose defaults are True and locks False.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, _
                            ByVal ModuloCorrente As TipoModulo, _
                            ByVal FontFormatString As String)
        ' The flag lets initialisation run only once; later calls with other arguments change
        ' nothing, so the first caller's version, module type and format string stick.
        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            ' TipoModuloCorrente_internal must be stored before CompatibilitàConModulo is read
            ' below, because that property decides from this field alone.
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

            ' Shows the designer's default picture until GeneraValoreAutomatico replaces it with a
            ' real icon.
            PictureBox.Image = PictureBoxDefault.Image

            ' Runs after the picture is assigned, as it does again at the end of
            ' GeneraValoreAutomatico.
            ImpostaDimensioniOriginali()
            ValorizzaImmagine(CompatibilitàConModulo)

        End If

    End Sub

    Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim RitornoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Five module types accept the icon, including the generic ticket module that the
            ' text-box elements reject; any other module type leaves ELEMENTO_NON_COMPATIBILE.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or _
                    TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                 RitornoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If

            Return RitornoCompatibilità
        End Get
    End Property

    Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Private ArrayImmagine(1) As Byte
    ''' <summary>
    ''' Returns True unless opening the connection or running the query threw. An empty result still
    ''' counts as success but shows IMMAGINE_POSTAZIONE_VIETATA. The chosen image is left in
    ''' PictureBox, not returned.
    ''' </summary>
    Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim Errore As Boolean

        Dim O As OggettoPostazione
        Dim RitornoSRC As LanleRix.IconeHardware.Icone = New LanleRix.IconeHardware.Icone

        Dim Sqlcn As SqlClient.SqlConnection
        Dim Sqlcm As SqlClient.SqlCommand
        Dim Sqlrd As SqlClient.SqlDataReader = Nothing

        ' CType throws InvalidCastException if Oggetto is not an OggettoPostazione, so callers
        ' must pass a workstation object.
        O = CType(Oggetto, OggettoPostazione)

        Dim sSQL As String
        Dim VersioneServer As Version
        Dim GuidTipoPostazione As Guid
        Dim StoredProc As SP = New SP(O.ConnectionTimeOut)

        ' The server version is read before the reserved-GUID checks, so it is fetched even when
        ' no table lookup follows.
        VersioneServer = StoredProc.VersioneRidottaDatabase(O.NomeServer, O.NomeDataBase)

        ' Reserved GUIDs map straight to fixed images without opening a connection; Errore stays
        ' False, so these cases return True.
        Select Case O.SIDPostazione
            Case FunzioniDiStampa.GUID_NULLO
                PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_VUOTA)

            Case FunzioniDiStampa.GUID_POSTAZIONE_SCARICO
                PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_SCARICO)

            Case FunzioniDiStampa.GUID_POSTAZIONE_CARICO
                PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_CARICO)

            Case Else
                Sqlcn = New SqlClient.SqlConnection(StoredProc.StringaConnessione(O.NomeServer, O.NomeDataBase))

                ' A failed open sets Errore and skips every query. The Else branch at the end then
                ' shows IMMAGINE_POSTAZIONE_VIETATA, and the function returns False.
                Try
                    Sqlcn.Open()
                Catch ex As Exception
                    Errore = True
                    Dim StrErr As String = ex.Message
                End Try

                If Errore = False Then
                    Try
                    ' The server version picks the query. For example, 3.0.0 gets the plain
                    ' workstation image with no query. Version 3.0.2 reads the Contenitore flag.
                    ' Version 3.0.4 reads the workstation type GUID to look up a dynamic icon.
                    Select Case VersioneServer
                        Case Is < New Version(3, 0, 1)
                            PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE)

                        Case New Version(3, 0, 1) To New Version(3, 0, 3)
                            sSQL = "Select Contenitore"
                            sSQL = sSQL & " from Postazioni"
                            sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            sSQL = sSQL & "   and SIDPostazione = @SIDPostazione"

                            Sqlcm = New SqlClient.SqlCommand(sSQL, Sqlcn)
                            ' Both GUIDs are bound as string parameters rather than concatenated
                            ' into the SQL text.
                            Sqlcm.Parameters.AddWithValue("@SIDOrganizzazione", O.SIDOrganizzazione.ToString)
                            Sqlcm.Parameters.AddWithValue("@SIDPostazione", O.SIDPostazione.ToString)

                            Try
                                Sqlrd = Sqlcm.ExecuteReader
                            Catch ex As Exception
                                Errore = True
                                Dim StrErr As String = ex.Message
                            End Try

                            If Errore = False Then
                                With Sqlrd
                                    If .HasRows Then
                                        .Read()
                                        ' Contenitore is read as a Boolean: True selects the
                                        ' container icon and False the plain one. With no row,
                                        ' meaning no match for this organisation and workstation,
                                        ' IMMAGINE_POSTAZIONE_VIETATA is shown.
                                        If .GetBoolean(0) = True Then
                                            PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        Else
                                            PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE)
                                        End If
                                    Else
                                        PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_VIETATA)
                                    End If

                                    .Close()
                                End With
                            Else
                                PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_VIETATA)
                            End If

                        Case Else
                            sSQL = "Select SIDTipoPostazione"
                            sSQL = sSQL & " from Postazioni"
                            sSQL = sSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                            sSQL = sSQL & "   and SIDPostazione = @SIDPostazione"

                            Sqlcm = New SqlClient.SqlCommand(sSQL, Sqlcn)
                            Sqlcm.Parameters.AddWithValue("@SIDOrganizzazione", O.SIDOrganizzazione.ToString)
                            Sqlcm.Parameters.AddWithValue("@SIDPostazione", O.SIDPostazione.ToString)

                            Try
                                Sqlrd = Sqlcm.ExecuteReader
                            Catch ex As Exception
                                Errore = True
                                Dim StrErr As String = ex.Message
                            End Try

                            If Errore = False Then
                                With Sqlrd
                                    If .HasRows Then
                                        .Read()
                                        GuidTipoPostazione = .GetGuid(0)
                                        ' The type GUID from the row, together with server,
                                        ' database and organisation, is turned into an image-list
                                        ' key by CodiceIconaDinamicaPerSIDTipoPostazione.
                                        PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.CodiceIconaDinamicaPerSIDTipoPostazione(O.NomeServer, O.NomeDataBase, O.SIDOrganizzazione, GuidTipoPostazione))
                                    Else
                                        PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_VIETATA)
                                    End If

                                    .Close()
                                End With
                            Else
                                PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_VIETATA)
                            End If

                    End Select

                    Finally
                        ' Runs on every path once the connection is open, also when an exception
                        ' escapes the version branches. It closes the reader if one was created,
                        ' then the connection.
                        If Sqlrd IsNot Nothing Then Sqlrd.Close()
                        Sqlcn.Close()
                    End Try
                Else
                    PictureBox.Image = RitornoSRC.ImageListDinamica.Images.Item(RitornoSRC.IMMAGINE_POSTAZIONE_VIETATA)
                End If

        End Select

        ' Called after every branch, including the reserved-GUID ones, once PictureBox holds its
        ' final image.
        ImpostaDimensioniOriginali()

        Return Not (Errore)
    End Function

    ''' <summary>
    ''' Opens the bitmap property dialog on this element through ShowDialogConDati and disposes the
    ''' dialog as soon as that call returns.
    ''' </summary>
    Overrides Sub MostraProprietà()
        Dim AFP As OggettoImmagineBitmapProprietà = New OggettoImmagineBitmapProprietà

        AFP.ShowDialogConDati(Me, False, False)
        AFP.Dispose()

    End Sub

End Class
