''' <summary>
''' Print element showing the icon of a hardware object, the counterpart of
''' OggettoImmaginePostazioneIconaPostazione and OggettoImmagineServizioEnterpriseIconaServizioEnterprise.
''' The designer shows the unknown-object icon; GeneraValoreAutomatico takes an OggettoHardware and
''' loads the object's own icon, or the forbidden icon when the lookup fails.
''' </summary>
Public Class OggettoImmagineOggettoHardwareIconaOggettoHardware
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' The bracketed name is built once per instance from the prefix and the upper-cased resource
    ''' text, and InizializzaOggetto copies it into NomeElemento_internal.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_HO & ": " & My.Resources.Icona.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.HARDWARE_POSTAZIONE_ESTESO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE
    ''' <summary>
    ''' Resizing is off and locked in both directions, so the properties dialog opens with the width
    ''' and height boxes disabled and the lock checkboxes unchangeable.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    ''' <summary>
    ''' Upper bound 1 gives two bytes; ImmagineByte zeroes the first and returns this same instance
    ''' each time, never the shown icon's bytes.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' The flag makes initialization run once; later calls leave the element untouched.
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

            ' The unknown-object icon is set first so that ImpostaDimensioniOriginali measures it
            ' and ValorizzaImmagine has a picture to mark.
            PictureBox.Image = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO)

            ImpostaDimensioniOriginali()

            ValorizzaImmagine(CompatibilitàConModulo)
        End If
    End Sub

    ''' <summary>
    ''' The hardware modules and the tickets that can be opened on a hardware object.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' The database version plays no part; only these three module types are compatible,
            ' and every other one, including the workstation and enterprise-service tickets, is
            ' not.
            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Then
                Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
            End If
            Return TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        ' This cast sits outside the Try, so an object that is not an OggettoHardware throws to
        ' the caller.
        Dim Hardware As OggettoHardware = CType(Oggetto, OggettoHardware)
        Try
            PictureBox.Image = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaPerSIDHardware(Hardware.NomeServer, Hardware.NomeDataBase, Hardware.SIDOrganizzazione, Hardware.SIDHardware))
        Catch exCodice As Exception
            ' Any failure in the lookup or the image-list index falls back to this icon.
            PictureBox.Image = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End Try

        ' The size is reset after either branch because the chosen icon may differ in size from
        ' the one shown before.
        ImpostaDimensioniOriginali()

        ' The result is True even after a fallback.
        Return True
    End Function

    Public Overrides Sub MostraProprietà()
        Dim frmImmagineProprietà As New OggettoImmagineBitmapProprietà
        ' Browsing and restoring the original size are both disabled for this element.
        frmImmagineProprietà.ShowDialogConDati(Me, False, False)
        frmImmagineProprietà.Dispose()
    End Sub

End Class
