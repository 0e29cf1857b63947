' Shows a rating chart as a bitmap element of a ticket print form. InizializzaOggetto runs once
' per instance: it copies the module type and database version into base-class state, shows the
' score-0 picture, and then calls ValorizzaImmagine with the result of CompatibilitàConModulo,
' which reads that same state. Later, GeneraValoreAutomatico replaces the displayed picture with a
' clone of one of the eleven preset pictures. It keeps the latest clone in ImmagineGenerata so
' that it can be disposed when the next one replaces it.
Imports LanleRix.Gestione_File
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures

''' <summary>
''' oggetto immagine che riporta [ST: Grafico valutazione]
''' </summary>
''' <remarks></remarks>
Partial Public Class OggettoImmagineTicketGraficoValutazioneColorato
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' Resolves to "[" + PREFISSO_ST + ": " + the upper-cased resource text + "]", and is copied
    ''' into NomeElemento_internal during initialisation.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ST & ": " & My.Resources.Grafico_valutazione.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.GRAFICO_VALUTAZIONE_COLORATO
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    'Default Resize Proprieties
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    '=============================================================
    'DICHIARAZIONE VARIABILI
    '=============================================================
    ''' <summary>
    ''' immagine di default dell'oggetto
    ''' </summary>
    ''' <remarks></remarks>
    Private ArrayImmagine(1) As Byte

    ''' <summary>
    ''' ultima copia dell'immagine creata da GeneraValoreAutomatico
    ''' </summary>
    ''' <remarks></remarks>
    Private ImmagineGenerata As System.Drawing.Image

    '=============================================================
    'COSTRUTTORE
    '=============================================================
    Public Sub New()

        'chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        'Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent

    End Sub

#Region "struttura"

    '=============================================================
    'STRUTTURA CONTRACTOR
    '=============================================================

    '==========================
    ' OVERRIDE DI STRUTTURA
    '==========================
#Region "struttura - override"

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)
        ' Any later call returns here without changing state, even if it passes a different module
        ' or version.
        If SwControlloInizializzato_internal = True Then Exit Sub
        SwControlloInizializzato_internal = True

        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'imposto nome elemento
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        ' Assigns the preset Image itself, not a clone. ImmagineGenerata is still Nothing, so the
        ' first GeneraValoreAutomatico call will not dispose this preset.
        PictureBox.Image = PictureBoxVoto00.Image

        ImpostaDimensioniOriginali()

        ' Must come after the assignments above, because CompatibilitàConModulo reads
        ' TipoModuloCorrente_internal and VersioneDatabase_internal.
        ValorizzaImmagine(Me.CompatibilitàConModulo)

    End Sub

    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            'imposto il valore di default
            Dim tmpTipoCompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            'verifico se l'elemento è compatibile con il modulo indicato
            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    ' Example: database 3.4.9 gives "compatible but not yet supported", while
                    ' 3.5.0 gives compatible. A two-part Version 3.5 has build -1, which compares
                    ' below 3.5.0, so it also takes this branch.
                    If VersioneDatabase_internal < New Version(3, 5, 0) Then
                        tmpTipoCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                    Else
                        tmpTipoCompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                    End If
            End Select

            Return tmpTipoCompatibilitàConModulo
        End Get
    End Property

    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ' Only the first byte is reset; callers that change the array change it for every
            ' later caller.
            ArrayImmagine(0) = 0 'non si riesce a convertire a partire da una stringa (dopo)
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByVal Valutazione As Byte) As Boolean

        Dim ImmaginePrecedente As System.Drawing.Image = PictureBox.Image
        ' Scores 0 to 10 pick the matching preset. Any other value, such as 11, matches no Case
        ' and leaves the current picture in place.
        Select Case Valutazione
            Case 0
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

        ' Example: score 3 and then score 7 disposes the score-3 clone once the score-7 clone is
        ' shown. An out-of-range score keeps the same reference, so nothing is disposed.
        If PictureBox.Image IsNot ImmaginePrecedente Then
            If ImmagineGenerata IsNot Nothing Then ImmagineGenerata.Dispose()
            ImmagineGenerata = PictureBox.Image
        End If

        ImpostaDimensioniOriginali()

        ' True for every input, including out-of-range scores.
        GeneraValoreAutomatico = True

    End Function

    Public Overrides Sub MostraProprietà()

        Dim thForm As New OggettoImmagineBitmapProprietà
        ' The form is disposed as soon as ShowDialogConDati returns.
        thForm.ShowDialogConDati(Me, False, True)
        thForm.Dispose()

    End Sub

#End Region

#End Region

End Class
