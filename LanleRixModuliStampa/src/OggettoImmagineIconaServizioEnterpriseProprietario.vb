' Defines a print-form image element for enterprise service modules that shows an icon chosen by
' looking up a station's type in the database. InizializzaOggetto must run first. It fills the
' inherited _internal fields once, and CompatibilitàConModulo reads the module type and database
' version stored there. GeneraValoreAutomatico later replaces the default picture with an icon
' picked from the station passed in, then resets the size through ImpostaDimensioniOriginali.
' MostraProprietà opens the bitmap property dialog on this same element.
Imports LanleRix.IconeHardware

Public Class OggettoImmagineIconaServizioEnterpriseProprietario

#Region " Costanti interne "
    ''' <summary>
    ''' Built per instance when the object is created: PREFISSO_ESO and the upper-cased Icona
    ''' resource text, joined inside square brackets. InizializzaOggetto copies it into
    ''' NomeElemento_internal.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_ESO & ": " & My.Resources.Icona.ToUpper() & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.SERVIZIO_ENTERPRISE_PROPRIETARIO_ICONA
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Both axes start not resizable and both lock flags are True. InizializzaOggetto copies each
    ''' value into its matching _internal field.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True
#End Region

    ''' <summary>
    ''' Declared with upper bound 1, so it holds two bytes. ImmagineByte hands out this same array
    ''' on every read.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#Region " Gestione Proprietà Oggetto "
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' One-shot guard: only the first call stores anything. Later calls with a different
        ' version, module or font string are ignored.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            'Carico i dati relativi ai campi tipicamente stabili per l'oggetto.
            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente
            NomeElemento_internal = NOME_ELEMENTO
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            ' The current resize flag and its default start out equal.
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            'Valorizzazione grafica dell'oggetto.
            PictureBox.Image = PictureBoxDefault.Image
            ImpostaDimensioniOriginali()
            ' Must come after the assignments above, because CompatibilitàConModulo reads
            ' TipoModuloCorrente_internal and VersioneDatabase_internal.
            ValorizzaImmagine(CompatibilitàConModulo)
        End If
    End Sub
#End Region

#Region " Funzioni Elemento "
    ''' <summary>
    ''' Any module other than the two enterprise service types yields ELEMENTO_NON_COMPATIBILE,
    ''' whatever the version. For those two types, 3.4.9 gives
    ''' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, and 3.5.0 or 3.6.1 gives
    ''' ELEMENTO_COMPATIBILE. System.Version treats a missing build part as -1, so a two-part 3.5
    ''' counts as below 3.5.0.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or _
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
        End Get
    End Property
#End Region

#Region " Funzioni Specifiche Elemento "
    Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            'Ottengo l'immagine.
            ArrayImmagine(0) = 0

            ' Returns the field itself after zeroing its first byte, so a caller writing into the
            ' result changes what later reads see.
            ImmagineByte = ArrayImmagine
        End Get
    End Property

    ''' <summary>
    ''' Returns False only when opening the connection or running the query throws. The three
    ''' reserved station ids, a missing row and a found row all return True. Each path sets
    ''' PictureBox.Image before ImpostaDimensioniOriginali runs.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim IconeSDK As New LanleRix.IconeHardware.Icone
        ' CType throws InvalidCastException when Oggetto is not an OggettoPostazione.
        Dim Postazione As ModuliStampa.OggettoPostazione = CType(Oggetto, ModuliStampa.OggettoPostazione)
        Dim Problema As Boolean, SQL As String
        Dim SPDB As LanleRix.StoredProcedures.SP
        Dim DBSqlConnection As SqlClient.SqlConnection
        Dim DBSqlCommand As SqlClient.SqlCommand
        Dim SQLDRSP As SqlClient.SqlDataReader = Nothing
        Dim VersioneDatabase As Version
        Dim GuidPostazione As Guid

        SPDB = New LanleRix.StoredProcedures.SP(Postazione.ConnectionTimeOut)
        VersioneDatabase = SPDB.VersioneRidottaDatabase(Postazione.NomeServer, Postazione.NomeDataBase)

        ' These three reserved ids get the empty image with no query, and Problema stays False.
        Select Case Postazione.SIDPostazione
            Case GUID_NULLO
                PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_VUOTA)
            Case GUID_POSTAZIONE_SCARICO
                PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_VUOTA)
            Case GUID_POSTAZIONE_CARICO
                PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_VUOTA)
            Case Else
                ' The connection string is built from the station's server and database names.
                DBSqlConnection = New SqlClient.SqlConnection(SPDB.StringaConnessione(Postazione.NomeServer, Postazione.NomeDataBase))

                Try
                    DBSqlConnection.Open()
                Catch Ex As Exception
                    ' A failed open is recorded in Problema instead of propagating. The Else
                    ' branch below then shows the forbidden-station image.
                    Problema = True
                    Dim MessaggioErrore As String = Ex.Message
                End Try

                If Not Problema Then
                    Try
                    'Ottengo l'immagine.
                    SQL = "Select SIDTipoPostazione"
                    SQL &= " from Postazioni"
                    SQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    SQL &= "   and SIDPostazione = @SIDPostazione"
                    ' The query is parameterised on both organisation and station id. Only the
                    ' first column of the first row is read.
                    DBSqlCommand = New SqlClient.SqlCommand(SQL, DBSqlConnection)
                    DBSqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", Postazione.SIDOrganizzazione)
                    DBSqlCommand.Parameters.AddWithValue("@SIDPostazione", Postazione.SIDPostazione)

                    Try
                        SQLDRSP = DBSqlCommand.ExecuteReader
                    Catch Ex As Exception
                        Problema = True
                        Dim MessaggioErrore As String = Ex.Message
                    End Try

                    If Not Problema Then
                        With SQLDRSP
                            Try
                            If .HasRows Then
                                .Read()
                                ' The column must be a non-null uniqueidentifier. A NULL throws
                                ' here, and no Catch here handles it.
                                GuidPostazione = .GetGuid(0)
                                ' The station-type id is passed to
                                ' CodiceIconaDinamicaPerSIDTipoPostazione together with server,
                                ' database and organisation. Its result indexes the dynamic image
                                ' list.
                                PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.CodiceIconaDinamicaPerSIDTipoPostazione(Postazione.NomeServer, Postazione.NomeDataBase, Postazione.SIDOrganizzazione, GuidPostazione))
                            Else
                                ' No matching station gives the forbidden image, but Problema
                                ' stays False, so the method still returns True.
                                PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_POSTAZIONE_VIETATA)
                            End If

                            Finally
                            ' Closes the reader even when the icon lookup throws, before the outer
                            ' Finally closes the connection.
                            .Close()
                            End Try
                        End With

                        SQLDRSP = Nothing
                    Else
                        PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_POSTAZIONE_VIETATA)
                    End If

                    Finally
                    ' Runs whenever the open succeeded, including after a failed ExecuteReader.
                    DBSqlConnection.Close()
                    End Try
                Else
                    PictureBox.Image = IconeSDK.ImageListDinamica().Images(IconeSDK.IMMAGINE_POSTAZIONE_VIETATA)
                End If
        End Select

        ' Reached by every branch that does not throw, so sizing follows whichever image was just
        ' set.
        ImpostaDimensioniOriginali()

        Return Not Problema
    End Function

    Public Overrides Sub MostraProprietà()
        Dim PropertyPage As New OggettoImmagineBitmapProprietà

        'Ritorno le informazioni aggiornate.
        PropertyPage.ShowDialogConDati(Me, False, False)
        ' A new page is created on each call and disposed as soon as the modal dialog returns.
        PropertyPage.Dispose()
    End Sub
#End Region

End Class
