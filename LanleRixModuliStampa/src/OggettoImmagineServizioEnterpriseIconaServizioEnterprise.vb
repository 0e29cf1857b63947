''' <summary>
''' Shows an enterprise service's icon as a bitmap element on a print form. InizializzaOggetto runs
''' once per instance and stores the element's constant settings with the module type and database
''' version. It then shows the default picture and passes CompatibilitàConModulo to
''' ValorizzaImmagine. GeneraValoreAutomatico takes an enterprise service object and checks that
''' server's database version itself. It then picks the icon from the shared dynamic image list,
''' falling back to the default or the forbidden placeholder.
''' </summary>
Public Class OggettoImmagineServizioEnterpriseIconaServizioEnterprise
    Inherits OggettoImmagineBitmap

    Private NOME_ELEMENTO As String = "[" & PREFISSO_ES & ": " & My.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.IMP_ES_SERVICE_ICON
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Unlike the workstation image element, both directions start non-resizable and both lock
    ''' flags are set.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    ''' <summary>
    ''' Two bytes (upper bound 1); ImmagineByte returns this same array on every call.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Runs only on the first call; the module type and version stored here feed
        ' CompatibilitàConModulo, which is evaluated last.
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

            PictureBox.Image = PictureBoxDefault.Image

            ImpostaDimensioniOriginali()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            ' Only the generic ticket, enterprise-service ticket and enterprise-service modules
            ' qualify. For example, an enterprise-service module on database 3.4 yields compatible
            ' but not yet supported, on 3.5.0 it yields compatible, and any other module type
            ' stays not compatible.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE Then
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
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim ServizioEnterprise As OggettoServizioEnterprise = CType(Oggetto, OggettoServizioEnterprise)
        Dim Errore As Boolean
        Dim sp As New LanleRix.StoredProcedures.SP(ServizioEnterprise.ConnectionTimeOut)

        ' The version is read from the service's own server when this runs, not taken from
        ' VersioneDatabase_internal, so it can differ from the version given at initialization.
        Dim VersioneDatabase As Version = sp.VersioneRidottaDatabase(ServizioEnterprise.NomeServer, ServizioEnterprise.NomeDataBase)
        If VersioneDatabase < New Version(3, 5, 0) Then
            PictureBox.Image = CType(PictureBoxDefault.Image.Clone(), Image)
        Else
            Try
                ' The lookup key is built from server, database, organization and service SID; any
                ' exception during the lookup shows the forbidden placeholder instead.
                PictureBox.Image = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaPerSIDServizioEnterprise(ServizioEnterprise.NomeServer, ServizioEnterprise.NomeDataBase, ServizioEnterprise.SIDOrganizzazione, ServizioEnterprise.SIDServizioEnterprise))
            Catch exCodice As Exception
                PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone(), Image)
            End Try
        End If

        ImpostaDimensioniOriginali()

        ' Errore is never assigned in this method, so it returns True whenever it completes, even
        ' when a placeholder is shown.
        Return Not Errore
    End Function

    Public Overrides Sub MostraProprietà()
        Dim frmImmagineProprietà As New OggettoImmagineBitmapProprietà
        frmImmagineProprietà.ShowDialogConDati(Me, False, False)
        ' Disposed explicitly because a form shown with ShowDialog is not disposed when it closes.
        frmImmagineProprietà.Dispose()

    End Sub


End Class
