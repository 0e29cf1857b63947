' Shows, on ticket print forms, the picture stored for the operator assigned to a ticket.
' InizializzaOggetto must run first: it fixes the module type and database version that
' CompatibilitàConModulo reads, shows the shared default picture and sizes the element.
' GeneraValoreAutomatico then takes a ticket object, reads the image bytes from the Postazioni
' table over its own SQL connection and swaps them into PictureBox. When connecting, querying or
' decoding fails, it shows the PictureBoxDefaultVietato picture instead.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports LanleRix.Classi.Operatori
Imports LanleRix.Classi.ModuliDistampa
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.SP.TableMODULI_DI_STAMPA

Public Class OggettoImmagineTicketOperatoreAssegnato
    Inherits OggettoImmagineBitmap

    Private ReadOnly NOME_ELEMENTO As String = "[" & PREFISSO_ST & ": " & My.Resources.Immagine_operatore_assegnato.ToUpper & "]"
    Private ReadOnly TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE
    Private ReadOnly TIPO_ELEMENTO As LanleRix.StoredProcedures.TipoElementoModuloStampa = TipoElementoModuloStampa.IMMAGINE_OPERATORE_ASSEGNATO350
    Private ReadOnly CONTROLLO_AUTOMATICO As Boolean = True
    Private ReadOnly HAS_FORMAT As Boolean = False
    Private ReadOnly TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    Private ReadOnly RESIZABLE_NS_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_NS_LOCK As Boolean = False
    Private ReadOnly RESIZABLE_WE_DEFAULT As Boolean = True
    Private ReadOnly RESIZABLE_WE_LOCK As Boolean = False

    ''' <summary>
    ''' Two-byte buffer (indices 0 and 1) handed out by ImmagineByte; the shown code never writes
    ''' the retrieved picture into it.
    ''' </summary>
    Private ArrayImmagine(1) As Byte


    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' Only the first call takes effect; later calls with another version or module type are
        ' ignored, so CompatibilitàConModulo keeps the values of the first call.
        If Not (SwControlloInizializzato_internal) Then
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

            ' The element starts on the shared default image; GeneraValoreAutomatico never
            ' disposes this shared instance when it replaces it.
            PictureBox.Image = PictureBoxDefault.Image

            ImpostaDimensioniOriginali()

            ' Must stay after the version and module type assignments above, because
            ' CompatibilitàConModulo is computed from them here.
            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any module type outside the four ticket types below leaves the element not
            ' compatible, whatever the database version.
            Dim TipoCompatibilità As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_GENERICO Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Then
                ' Example: a database at 3.4.9 gives compatible but not yet supported, while 3.5.0
                ' or 3.6 gives compatible; a version given as 3.5 with no build number also
                ' compares below 3.5.0.
                If VersioneDatabase_internal < New Version(3, 5, 0) Then
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    TipoCompatibilità = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return TipoCompatibilità
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides ReadOnly Property ImmagineByte As Byte()
        Get
            ' Every read returns the same array instance with both bytes zero; the picture in
            ' PictureBox is not encoded here.
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Sub MostraProprietà()
        Dim FPropr As New OggettoImmagineBitmapProprietà
        FPropr.ShowDialogConDati(Me, False, False)
        FPropr.Dispose()
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        ' Returns True when the connection opened and the query ran, even if no row matched or the
        ' bytes could not be decoded; returns False only when connecting or querying fails, and
        ' then the forbidden picture is shown.
        Dim SQLConn As SqlConnection
        Dim SQLCmd As SqlCommand
        Dim Reader As SqlDataReader
        Dim ErrFlag As Boolean
        Dim StrComando As String
        Dim BArray() As Byte

        Dim Stream As New System.IO.MemoryStream
        Dim image As System.Drawing.Image = Nothing

        ' CType throws InvalidCastException for any other object type, before a connection is
        ' created.
        Dim Ticket As OggettoOperatoreAssegnato350 = CType(Oggetto, OggettoOperatoreAssegnato350)

        Dim SPazienza As New LanleRix.StoredProcedures.SP(Ticket.ConnectionTimeOut)

        SQLConn = New SqlConnection(SPazienza.StringaConnessione(Ticket.NomeServer, Ticket.NomeDataBase))

        Try
            SQLConn.Open()
        Catch SQLexc As Exception
            ErrFlag = True
            Dim msg As String = SQLexc.Message
        End Try

        If Not (ErrFlag) Then

            StrComando = "Select ImmagineUtente"

            StrComando &= " from Postazioni"

            StrComando &= " where SIDOrganizzazione = @SIDOrganizzazione"

            ' CONVERT style 2 turns the hexadecimal string parameter, written without a 0x prefix,
            ' into varbinary so it can be compared with the stored SID bytes.
            StrComando &= "   and SIDUtenteDominioAssociato = CONVERT(varbinary(max), @SIDOperatoreAssegnato, 2)"

            SQLCmd = New SqlCommand(StrComando, SQLConn)
            SQLCmd.Parameters.AddWithValue("@SIDOrganizzazione", Ticket.SIDOrganizzazione.ToString)
            ' A Nothing SID string is replaced by an empty string, so the parameter always carries
            ' a value.
            SQLCmd.Parameters.AddWithValue("@SIDOperatoreAssegnato", If(Ticket.SIDOperatoreAssegnatoStringa, ""))
            Try
                Reader = SQLCmd.ExecuteReader()
            Catch SQLexc As Exception
                ErrFlag = True
                Dim msg As String = SQLexc.Message
            End Try

            If Not (ErrFlag) Then
                With Reader
                    ' Only the first matching row is read; with no row the current picture stays
                    ' in place and the call still returns True.
                    If .HasRows Then
                        .Read()

                        Try
                            'Prendo il valore dalla query
                            BArray = CType(.GetValue(0), Byte())
                            'E lo sparo nello Stream

                            Stream.Write(BArray, 0, BArray.Length)
                            ' Rewind after writing, otherwise Image.FromStream would start reading
                            ' at the end of the buffer.
                            Stream.Position = 0
                            'e poi lo sparo in image
                            image = Drawing.Image.FromStream(Stream)

                            Dim ImmaginePrecedente As System.Drawing.Image = PictureBox.Image
                            ' A clone is shown because an image loaded from a stream depends on
                            ' that stream, which Finally disposes together with the original
                            ' image.
                            PictureBox.Image = image.Clone
                            ' Dispose the replaced picture unless it is one of the shared default
                            ' images, which are reused on later calls.
                            If ImmaginePrecedente IsNot Nothing AndAlso ImmaginePrecedente IsNot PictureBoxDefault.Image AndAlso ImmaginePrecedente IsNot PictureBoxDefaultVietato.Image Then
                                ImmaginePrecedente.Dispose()
                            End If

                        Catch sqlexc As Exception
                            ' Reached when the value is DBNull or not a valid image; ErrFlag stays
                            ' False, so the method still reports success.
                            PictureBox.Image = PictureBoxDefaultVietato.Image.Clone
                        Finally
                            If image IsNot Nothing Then image.Dispose()
                            Stream.Dispose()
                        End Try

                    End If
                    .Close()
                End With
            Else
                PictureBox.Image = PictureBoxDefaultVietato.Image.Clone
            End If

            SQLConn.Close()

        Else
            PictureBox.Image = PictureBoxDefaultVietato.Image.Clone
        End If

        ImpostaDimensioniOriginali()

        Return Not (ErrFlag)

    End Function

End Class
