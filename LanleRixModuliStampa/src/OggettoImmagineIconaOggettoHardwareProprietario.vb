' Builds a print-layout image element that shows a workstation icon on hardware-object print
' modules. InizializzaOggetto runs once. It copies the element's fixed settings into inherited
' state and then sets the image according to the module compatibility worked out from database
' version and module type. GeneraValoreAutomatico takes workstation data, reads the database
' version, and queries the Postazioni table to choose an icon from the dynamic image list of
' LanleRix.IconeHardware.Icone. It falls back to a forbidden-workstation icon when the connection
' or query fails or no row matches, and resets the original dimensions after the picture changes.
' MostraProprietà opens the shared bitmap property dialog for this element.
Option Strict On
Option Explicit On

Imports LanleRix.Registry
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware

Public Class OggettoImmagineIconaOggettoHardwareProprietario
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' Display name of the element: the hardware-object prefix and the upper-cased icon resource
    ''' text, inside square brackets; it is copied into NomeElemento_internal during initialization.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_HARDWARE_PROPRIETARIO_ICONA
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Both resize directions start disabled with their lock flags set, the reverse of the text-box
    ''' elements, which start enabled and unlocked.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    ''' <summary>
    ''' Backing array for ImmagineByte; an upper bound of 1 gives two elements, indices 0 and 1, and
    ''' the same instance is handed out on every read.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Sub New()

        ' Chiamata necessaria per Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub
    ''' <summary>
    ''' Runs its body only on the first call, because the flag is set before anything else; later
    ''' calls with another version or module type leave the stored values unchanged.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        If SwControlloInizializzato_internal = False Then
            SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString
            ' Version and module type must be stored before ValorizzaImmagine below, because
            ' CompatibilitàConModulo reads both of them.
            Me.TipoModuloCorrente_internal = ModuloCorrente
            '
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = Me.TIPO_ELEMENTO_VIRTUALE
            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT
            '
            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK
            '
            PictureBox.Image = Me.PictureBoxDefault.Image
            ImpostaDimensioniOriginali()
            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub
    ''' <summary>
    ''' Only the two hardware-object modules, ticket and standard, can be compatible; any other
    ''' module type returns ELEMENTO_NON_COMPATIBILE whatever the version.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Compatibile As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then
                ' Compared as Version values: a database at 3.0.1 gives
                ' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, while 3.0.2 or later gives
                ' ELEMENTO_COMPATIBILE.
                If Me.VersioneDatabase_internal < New Version(3, 0, 2) Then
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Compatibile = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Compatibile
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            'Non è necessario qui impostare l'Immagine Byte, in quanto siamo figli di OggettoBitmap che legge l'immagine
            '   dal PictureBox, che NON è di UserImage, ma una Riproduzione di un'altra IconaDinamica della ImageList.
            '   In quella di UserImage, lo si fa perchè le icone di UserImage sono Statiche, quindi cambiano solo se l'icona
            '   non è stata caricata, ma comunque le presne attraverso un OpenFileDialog (Quindi, cambiano WEB) IN FUTURO
            '   POTREBBERO ESSERE DINAMICHE, E AVERE COSI UN MERENGUE :( 
            '   DOBBIAMO COMUNQUE ESSERE SICURI DI NON SPEDIRE IMMAGINI CORROTTE.

            ArrayImmagine(0) = 0
            ' Element 0 is set to zero on each read and element 1 is not written here; because the
            ' field itself is returned, a caller that changes the array changes what later reads
            ' see.
            Return ArrayImmagine
        End Get
    End Property
    ''' <summary>
    ''' Oggetto must hold an OggettoPostazione, or CType throws InvalidCastException; it is not
    ''' reassigned despite ByRef. The result is False only when opening the connection or running
    ''' the query fails, while a missing workstation row still returns True with the forbidden icon.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        Dim Icone As New LanleRix.IconeHardware.Icone

        Dim rs As SqlClient.SqlDataReader = Nothing
        Dim ConnessioneDB As SqlConnection
        Dim ComandoDB As SqlCommand
        Dim ConnessioneKO As Boolean
        Dim Sql As String
        Dim VersioneDB As Version

        Dim MieDatePostazione As OggettoPostazione

        MieDatePostazione = CType(Oggetto, OggettoPostazione)

        ' The database version is read before the workstation identifier is checked, so this
        ' lookup also runs for the null, unloading and loading identifiers that never query.
        Dim sp As New StoredProcedures.SP(MieDatePostazione.ConnectionTimeOut)
        VersioneDB = sp.VersioneRidottaDatabase(MieDatePostazione.NomeServer, MieDatePostazione.NomeDataBase)

        Select Case MieDatePostazione.SIDPostazione

            ' These three fixed identifiers skip the database and get the empty image;
            ' ConnessioneKO stays False, so the method returns True.
            Case GUID_NULLO, GUID_POSTAZIONE_SCARICO, GUID_POSTAZIONE_CARICO

                PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_VUOTA)

            Case Else
                '
                ConnessioneDB = New SqlConnection(sp.StringaConnessione(MieDatePostazione.NomeServer, MieDatePostazione.NomeDataBase))

                ' A failed Open is absorbed here: ConnessioneKO is set, and the outer Else shows
                ' the forbidden icon without reaching the query.
                Try
                    ConnessioneDB.Open()
                Catch ex As Exception
                    ConnessioneKO = True
                    '
                    Dim strErrore As String
                    strErrore = ex.Message
                End Try

                If ConnessioneKO = False Then

                    Try
                    ' Branches on the reduced database version. Below 3.0.1 no query is made,
                    ' 3.0.1 through 3.0.3 inclusive reads the Contenitore flag, and anything
                    ' higher reads the workstation type; for example 3.0.0 gives the plain
                    ' workstation icon, 3.0.2 queries Contenitore and 3.0.4 queries
                    ' SIDTipoPostazione.
                    Select Case VersioneDB

                        Case Is < New Version(3, 0, 1)

                            'Immagine di Default Gui | Versioni precedenti
                            PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE)
                            '

                        Case New Version(3, 0, 1) To New Version(3, 0, 3)

                            'Verifichiamo che esista la Postazione, e controlliamo il Contenitore di Postazione Collegato
                            Sql = "Select Contenitore"
                            Sql &= " from Postazioni"
                            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                            Sql &= "   and SIDPostazione = @SIDPostazione"

                            ' Both identifiers are bound as parameters from their ToString text,
                            ' not as Guid values.
                            ComandoDB = New SqlCommand(Sql, ConnessioneDB)
                            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", MieDatePostazione.SIDOrganizzazione.ToString)
                            ComandoDB.Parameters.AddWithValue("@SIDPostazione", MieDatePostazione.SIDPostazione.ToString)

                            Try
                                rs = ComandoDB.ExecuteReader
                            Catch Errore As Exception
                                ConnessioneKO = True
                                '
                                Dim strErrore As String

                                strErrore = Errore.Message
                            End Try

                            If ConnessioneKO = False Then
                                With rs

                                    ' Only the first row is read. A true Contenitore gives the
                                    ' container icon and false gives the plain one, while no row
                                    ' means no such workstation in that organization and gives the
                                    ' forbidden icon; GetBoolean throws if the column is NULL.
                                    If .HasRows Then

                                        .Read()

                                        If .GetBoolean(0) Then
                                            PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_CONTENITORE)
                                        Else
                                            PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE)
                                        End If

                                    Else

                                        'Immagine Postazione Vietata
                                        PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                                        '
                                    End If

                                    .Close()

                                End With

                            Else
                                'Immagine Postazione Vietata
                                PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                                '
                            End If

                        Case Else

                            'Verifichiamo che esista la Postazione, e prendiamo il Tipo Postazione e la Relativa Icona Dinamica
                            Sql = "Select SIDTipoPostazione"
                            Sql &= " from Postazioni"
                            Sql &= " where SIDOrganizzazione = @SIDOrganizzazione"
                            Sql &= "   and SIDPostazione = @SIDPostazione"

                            ComandoDB = New SqlCommand(Sql, ConnessioneDB)
                            ComandoDB.Parameters.AddWithValue("@SIDOrganizzazione", MieDatePostazione.SIDOrganizzazione.ToString)
                            ComandoDB.Parameters.AddWithValue("@SIDPostazione", MieDatePostazione.SIDPostazione.ToString)

                            Try
                                rs = ComandoDB.ExecuteReader
                            Catch Errore As Exception
                                ConnessioneKO = True
                                '
                                Dim strErrore As String

                                strErrore = Errore.Message
                            End Try

                            If ConnessioneKO = False Then
                                With rs

                                    If .HasRows Then

                                        .Read()

                                        Dim SIDTipoPostazione As Guid
                                        ' The workstation type is turned into a dynamic icon code
                                        ' by Icone.CodiceIconaDinamicaPerSIDTipoPostazione, which
                                        ' also receives server, database and organization.
                                        SIDTipoPostazione = .GetGuid(0)
                                        '
                                        PictureBox.Image = Icone.ImageListDinamica.Images(Icone.CodiceIconaDinamicaPerSIDTipoPostazione(MieDatePostazione.NomeServer, MieDatePostazione.NomeDataBase, MieDatePostazione.SIDOrganizzazione, SIDTipoPostazione))
                                        '
                                    Else

                                        'Immagine Postazione Vietata
                                        PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                                        '
                                    End If

                                    .Close()

                                End With

                            Else
                                'Immagine Postazione Vietata
                                PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                                '
                            End If

                    End Select
                    Finally
                        ' Closes the reader and the connection whichever version branch ran,
                        ' including when ExecuteReader threw and rs stayed Nothing; this Finally
                        ' only covers the stage after a successful Open.
                        If rs IsNot Nothing Then rs.Close()
                        ConnessioneDB.Close()
                    End Try

                Else
                    'Immagine Postazione Vietata
                    PictureBox.Image = Icone.ImageListDinamica.Images(Icone.IMMAGINE_POSTAZIONE_VIETATA)
                    '
                End If
                '
                '
        End Select

        ' Reached on every path that does not throw, after the picture has been replaced.
        ImpostaDimensioniOriginali()
        '
        Return Not ConnessioneKO
        '

    End Function
    ''' <summary>
    ''' Opens the generic bitmap property dialog with the frame and font-reset mask flags both
    ''' False, and disposes the dialog once ShowDialogConDati returns.
    ''' </summary>
    Public Overrides Sub MostraProprietà()
        Const MaschieraProprietàCornici As Boolean = False
        Const MaschieraProprietàFontReset As Boolean = False

        Dim Proprietà As New OggettoImmagineBitmapProprietà
        Proprietà.ShowDialogConDati(CType(Me, OggettoImmagineBitmap), MaschieraProprietàCornici, MaschieraProprietàFontReset)
        Proprietà.Dispose()
    End Sub
End Class
