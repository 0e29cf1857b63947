''' <summary>
''' Image element that shows one of eleven preset one-colour rating charts, for ratings 0 to 10,
''' taken from the PictureBoxVoto00 to PictureBoxVoto10 child controls.
''' </summary>
Public Class OggettoImmagineTicketGraficoValutazioneMonocolore
    Inherits OggettoImmagineBitmap

#Region "Variabili Globali"
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Grafico_valutazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = StoredProcedures.TipoElementoModuloStampa.OggettoTicketValutazioneMonocoloreImmagine
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False

    'Tipo di elemento per modulo
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET
    'Posso ridimensionarlo su y
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    'Posso ridimensionarlo su x
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Upper bound 1 gives two bytes. ImmagineByte hands out this same array on every call, so all
    ''' callers share one instance.
    ''' </summary>
    Private ArrayImmagine(1) As Byte

#End Region

#Region "Inizializza Stampa"


    ''' <summary>
    ''' Procedura di inizializzazione dell'oggetto
    ''' </summary>
    ''' <param name="VersioneDatabase">Versione del database</param>
    ''' <param name="ModuloCorrente">Modulo corrente</param>
    ''' <param name="FontFormatString">Stringa formato del font</param>
    ''' <remarks>Pulisce l'elemento grafico e inizializza in modo corretto le proprietà usate (Grandezza, posizione)</remarks>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        'Se il controllo è già stato inizializzato in precendeza, non eseguo il codice
        If Not SwControlloInizializzato_internal Then
            'Controllo se la versione dell'elemento è inizializzata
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

            ' Starts on the rating-0 chart so an image is in place before
            ' ImpostaDimensioniOriginali is called. This assigns the source image object itself,
            ' unlike GeneraValoreAutomatico, which assigns a clone.
            PictureBox.Image = PictureBoxVoto00.Image

            ImpostaDimensioniOriginali()
            ' Reads CompatibilitàConModulo, so the module and version stored above have to be set
            ' first.
            ValorizzaImmagine(CompatibilitàConModulo)

        End If

    End Sub

#End Region

#Region "Proprietà"

    ''' <summary>
    ''' Ritorna se un'elemento è compatibile con il tipo di modulo selezionato.
    ''' </summary>
    ''' <returns>Ritorna Vero se l'elemento è comapatibile con il modulo di stampa.</returns>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim TipoCompatibilitàElemento As TipoCompatibilitàElementoConModuloDiStampa

            TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' The threshold here is 3.5.0, against 3.0.0 for the contract notes text box. A
                ' database at 3.4.9 therefore gets this element as compatible but not yet
                ' supported.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilitàElemento = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilitàElemento
        End Get
    End Property

    ''' <summary>
    ''' Proprietà che ritorna l'array dell'immagine
    ''' </summary>
    ''' <returns>Byte() che rappresentano l'immagine</returns>
    ''' <remarks>Ritorna l'immagine corrente dell'elemento</remarks>
    Public Overrides ReadOnly Property ImmagineByte As Byte()
        Get
            ArrayImmagine(0) = 0

            '' Ritorno l'array di byte dell'immagine del controllo
            Return ArrayImmagine
        End Get
    End Property


    ''' <summary>
    ''' Funzione che genera il valore di default o intelligente e lo visualizza a video
    ''' </summary>
    ''' <returns>Vero se non ci sono problemi nella generazione automatica</returns>
    Public Overrides Function GeneraValoreAutomatico(ByVal Valutazione As Byte) As Boolean
        ' A Byte from 11 to 255 matches no case: the current picture is kept, sizing still runs
        ' and True is returned.
        Dim ImmaginePrecedente As System.Drawing.Image = PictureBox.Image

        Select Case Valutazione
            Case 0
                ' Clone gives the element its own copy, so the displayed picture never shares its
                ' object with the source chart control.
                PictureBox.Image = PictureBoxVoto00.Image.Clone
            Case 1
                PictureBox.Image = PictureBoxVoto01.Image.Clone
            Case 2
                PictureBox.Image = PictureBoxVoto02.Image.Clone
            Case 3
                PictureBox.Image = PictureBoxVoto03.Image.Clone
            Case 4
                PictureBox.Image = PictureBoxVoto04.Image.Clone
            Case 5
                PictureBox.Image = PictureBoxVoto05.Image.Clone
            Case 6
                PictureBox.Image = PictureBoxVoto06.Image.Clone
            Case 7
                PictureBox.Image = PictureBoxVoto07.Image.Clone
            Case 8
                PictureBox.Image = PictureBoxVoto08.Image.Clone
            Case 9
                PictureBox.Image = PictureBoxVoto09.Image.Clone
            Case 10
                PictureBox.Image = PictureBoxVoto10.Image.Clone

        End Select

        If ImmaginePrecedente IsNot Nothing AndAlso ImmaginePrecedente IsNot PictureBox.Image AndAlso ImmaginePrecedente IsNot PictureBoxVoto00.Image Then
            ImmaginePrecedente.Dispose()
        End If

        '' Ritorno vero se tutto ok.
        ImpostaDimensioniOriginali()

        ' Always True; an out-of-range rating is not reported as a failure.
        Return True
    End Function

#End Region

#Region "Funzioni Proprietà personalizzata"

    ''' <summary>
    ''' Visualizza il form di proprietà specifiche con un dialog che permette di scegliere il
    ''' colore dell'oggetto.
    ''' </summary>
    Public Overrides Sub MostraProprietà()
        Dim FormProprietàImmagine As New OggettoImmagineBitmapProprietà

        FormProprietàImmagine.ShowDialogConDati(Me, False, True)
        FormProprietàImmagine.Dispose()
    End Sub

#End Region

End Class
