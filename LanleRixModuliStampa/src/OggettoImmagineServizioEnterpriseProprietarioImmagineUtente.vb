' Supplies a bitmap element for print forms that shows the user image stored for a workstation
' record, and that element is compatible only with the two enterprise-service form types.
' InizializzaOggetto runs once per instance. It copies the database version, form type and font
' format into base-class fields, applies the fixed settings below, shows the default picture and
' passes the compatibility result to ValorizzaImmagine. GeneraValoreAutomatico later receives an
' OggettoPostazione and reads the ImmagineUtente column for that record's organization and
' workstation IDs. It puts the decoded picture, the default picture or the
' PictureBoxDefaultVietato image into PictureBox, then recomputes the original dimensions.
Imports System.Drawing
Imports System.IO
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class OggettoImmagineServizioEnterpriseProprietarioImmagineUtente
    Inherits OggettoImmagineBitmap

    ''' <summary>
    ''' Design-time name of the form "[prefix: TEXT]", built from PREFISSO_ESO and the upper-cased
    ''' localized resource; initialization copies it into NomeElemento_internal.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_ESO + ": " + My.Resources.Immagine_utente.ToUpper + "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_IMMAGINE_SERVIZIO_ENTERPRISE_PROPRIETARIO_IMMAGINE_UTENTE
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE

    'Controlli settaggio dimensionamento nord sud (altezza)
    Private RESIZABLE_NS_DEFAULT As Boolean = True
    Private RESIZABLE_NS_LOCK As Boolean = False
    'Controlli settaggio dimensionamento est ovest (larghezza)
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag makes initialization run once per instance, so a later call returns here and
        ' the version, form type and font format keep the values from the first call.
        If SwControlloInizializzato_internal Then Exit Sub
        SwControlloInizializzato_internal = True

        'Inizializzazione da classe base
        VersioneDatabase_internal = VersioneDatabase
        FontStringaFormato_internal = FontFormatString
        TipoModuloCorrente_internal = ModuloCorrente

        'Assegnazione valori di default
        NomeElemento_internal = NOME_ELEMENTO
        TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
        TipoElemento_internal = TIPO_ELEMENTO
        ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
        ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
        FontHasFormat_internal = HAS_FORMAT

        'Impostazione possibilità di resizing
        SwResizableNS_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
        SwResizableNSLock_internal = RESIZABLE_NS_LOCK
        SwResizableWE_internal = RESIZABLE_WE_DEFAULT
        SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
        SwResizableWELock_internal = RESIZABLE_WE_LOCK

        'Immagine di default
        PictureBox.Image = PictureBoxDefault.Image

        'Impostazione dei dati relativi alle dimensioni originali ed attuali
        ImpostaDimensioniOriginali()

        'Controllo dell'immagine solo se l'oggetto è compatibile con il modulo corrente
        ValorizzaImmagine(CompatibilitàConModulo)

    End Sub
    ''' <summary>
    ''' Computed on every read from the form type and database version stored by InizializzaOggetto;
    ''' any form other than the two enterprise-service types gives ELEMENTO_NON_COMPATIBILE.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get

            CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE) Then
                ' System.Version compares component by component: 3.4.9 gives compatible but not
                ' yet supported, 3.5.0 or 3.6 gives fully compatible, and a version created as 3.5
                ' with no build number also counts as lower than 3.5.0.
                If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns the two-byte ArrayImmagine field with its first byte set to zero; the picture held
    ''' in PictureBox is not encoded into it.
    ''' </summary>
    Public Overrides ReadOnly Property ImmagineByte() As Byte()
        Get
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property
    Public Overrides Sub MostraProprietà()
        Dim FrmProprietà As New OggettoImmagineBitmapProprietà
        ' Passes this element to the shared bitmap properties form with both flags False, and
        ' disposes the form once the call returns.
        FrmProprietà.ShowDialogConDati(Me, False, False)
        FrmProprietà.Dispose()
    End Sub

    Private ArrayImmagine As Byte() = New Byte(1) {}
    ''' <summary>
    ''' GeneraValore turns True only when opening the connection or starting the reader throws, so
    ''' the result is False in those two cases and True otherwise, including when no row matches or
    ''' the bytes cannot be decoded. Oggetto must hold an OggettoPostazione, or the CType below
    ''' throws.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim MemoryStream As New MemoryStream
        Dim GeneraValore As Boolean
        Dim ErrDescription As String
        Dim sBuffer As Byte()
        Dim objBinaryStream As Image = Nothing

        With CType(Oggetto, OggettoPostazione)

            Dim SP As New SP(.ConnectionTimeOut)

            'Se il sidpostazione è nullo allora inserisco il default
            If .SIDPostazione = FunzioniDiStampa.GUID_NULLO Then
                ' A null workstation ID skips the database; Clone gives PictureBox its own Image,
                ' so the template in PictureBoxDefault is never the displayed instance.
                PictureBox.Image = CType(PictureBoxDefault.Image.Clone, Image)
            Else
                'Altrimenti leggo il campo immagine della postazione
                Dim SqlConnectionObj As New SqlConnection(SP.StringaConnessione(.NomeServer, .NomeDataBase))

                ' Connection failures are caught here rather than rethrown.
                Try
                    SqlConnectionObj.Open()
                Catch ex As Exception
                    GeneraValore = True
                    ErrDescription = ex.Message
                End Try

                If Not GeneraValore Then
                    Dim strSELECT As String

                    strSELECT = "Select ImmagineUtente"

                    strSELECT = strSELECT & " from Postazioni"

                    strSELECT = strSELECT & " where SIDOrganizzazione = @SIDOrganizzazione"
                    strSELECT = strSELECT & "   and SIDPostazione = @SIDPostazione"

                    ' Both IDs go in as string parameters, so the query text stays fixed and the
                    ' GUID values are not concatenated into it.
                    Dim SqlCommand As New SqlCommand(strSELECT, SqlConnectionObj)
                    SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", .SIDOrganizzazione.ToString)
                    SqlCommand.Parameters.AddWithValue("@SIDPostazione", .SIDPostazione.ToString)
                    Dim SqlDataReader As SqlDataReader

                    Try
                        SqlDataReader = SqlCommand.ExecuteReader
                    Catch ex As Exception
                        GeneraValore = True
                        ErrDescription = ex.Message
                    End Try

                    If Not GeneraValore Then

                        With SqlDataReader

                            'Verifica se ci sono dati
                            If .HasRows Then
                                ' Only the first matching row is read; further rows for the same
                                ' pair of IDs are ignored.
                                .Read()
                                Try
                                    ' A DBNull column makes this cast throw, and an empty or
                                    ' non-image array makes Image.FromStream throw; both reach the
                                    ' Catch, which shows the PictureBoxDefaultVietato image while
                                    ' the function still returns True.
                                    sBuffer = CType(.GetValue(0), Byte())
                                    MemoryStream.Write(sBuffer, 0, sBuffer.Length)
                                    MemoryStream.Position = 0
                                    objBinaryStream = Image.FromStream(MemoryStream)
                                    ' An Image from Image.FromStream needs its stream open for as
                                    ' long as it lives, so copying it into a new Bitmap detaches
                                    ' the picture and lets the Finally dispose both the source
                                    ' image and the MemoryStream.
                                    PictureBox.Image = New Bitmap(objBinaryStream)
                                Catch
                                    'Non c'è l'immagine, quindi setto quella di default
                                    PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone, Image)
                                Finally
                                    If objBinaryStream IsNot Nothing Then objBinaryStream.Dispose()
                                    MemoryStream.Dispose()
                                End Try
                            Else
                                'Non ci sono dati
                                PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone, Image)
                            End If

                            .Close()

                        End With
                    Else
                        'Si è verificato un errore, pongo il picture msg default
                        PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone, Image)
                    End If

                    SqlConnectionObj.Close()

                Else
                    'Si è verificato un errore, pongo il picture msg default
                    PictureBox.Image = CType(PictureBoxDefaultVietato.Image.Clone, Image)
                End If

            End If    'If .SIDPostazione = FunzioniDiStampa.GUID_NULLO Then


            'Impostazione dei dati relativi alle dimensioni originali ed attuali
            ImpostaDimensioniOriginali()

            Return Not GeneraValore

        End With    'With CType(Oggetto, OggettoPostazione)

    End Function

End Class
