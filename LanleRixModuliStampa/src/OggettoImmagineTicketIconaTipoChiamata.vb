' Defines a print-form image element for ticket modules that shows the icon of a ticket's call
' type. InizializzaOggetto runs once. It copies the fixed settings below into base-class state,
' shows the default picture and fills the image according to CompatibilitàConModulo, which depends
' on the module type and database version stored just before. GeneraValoreAutomatico later
' replaces the picture with the real icon taken from a call object.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

Public Class OggettoImmagineTicketIconaTipoChiamata
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap


    ''' <summary>
    ''' Built once per instance at construction: the resource text is upper-cased under the current
    ''' culture and wrapped as "[prefix: TEXT]".
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Icona_tipo_ticket.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    ''' <summary>
    ''' Element type code copied into TipoElemento_internal; the text box elements beside it use
    ''' 307, 308, 310 and 312.
    ''' </summary>
    Private TIPO_ELEMENTO As StoredProcedures.TipoElementoModuloStampa = 309
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    ''' <summary>
    ''' Two bytes (indices 0 and 1); ImmagineByte hands out this same array on every call.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        ' The flag is set before any other work, so repeated calls do nothing and the version and
        ' module given first stay in force.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase
            Me.FontStringaFormato_internal = FontFormatString

            '----IMPOSTA PROPRIETA' SPECIFICA DEL CONTROLLO
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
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

            '----SPECIFICO PER CONTROLLO
            PictureBox.Image = PictureBoxDefault.Image

            '----DIMENSIONI ORIGINALI
            ImpostaDimensioniOriginali()

            '----VALORIZZO IMMAGINE
            ValorizzaImmagine(Me.CompatibilitàConModulo)

        End If
    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Out As TipoCompatibilitàElementoConModuloDiStampa

            Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or
                TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Out = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If

            End If
            Return Out
        End Get

    End Property

    Public Overrides ReadOnly Property ImmagineByte As Byte()
        Get
            ' Only the first byte is reset each time, and every caller receives the one shared
            ' array.
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim IconeHardware As New Icone
        Dim OggettoTicket As OggettoChiamata

        ' Assigning from Object converts at run time, so an object that is not an OggettoChiamata
        ' throws InvalidCastException.
        OggettoTicket = Oggetto

        ' The icon is picked from the dynamic image list by the code Icone returns for this
        ' server, database, organization SID and call type SID.
        PictureBox.Image = IconeHardware.ImageListDinamica.Images(IconeHardware.CodiceIconaDinamicaPerSIDTipoChiamata(OggettoTicket.NomeServer, OggettoTicket.NomeDataBase, OggettoTicket.SIDOrganizzazione, OggettoTicket.SIDTipoChiamata))

        '----DIMENSIONI ORIGINALI
        ImpostaDimensioniOriginali()

        Return True
    End Function

    Public Overloads Overrides Sub MostraProprietà()
        Dim ImgProp As New OggettoImmagineBitmapProprietà
        ' Opens the shared bitmap property dialog on this element, then disposes it at once; no
        ' result is read from it.
        ImgProp.ShowDialogConDati(Me, False, False)
        ImgProp.Dispose()
    End Sub

End Class
