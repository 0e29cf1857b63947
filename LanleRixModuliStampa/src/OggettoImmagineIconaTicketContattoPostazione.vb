' Supplies a ticket print-layout picture element that shows a workstation's icon.
' InizializzaOggetto runs once per instance: it stores the database version and module type and
' starts from the default picture. CompatibilitàConModulo turns those two stored values into a
' compatibility level. GeneraValoreAutomatico later receives a workstation object, reads its type
' from the Postazioni table and swaps in the matching icon, falling back to fixed icons on
' reserved identifiers, missing rows or database errors. ImmagineByte hands out a fixed two-byte
' array rather than picture data, and MostraProprietà opens the bitmap properties dialog.
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
''' <summary>
''' Rappresenta una immagine bitmap
''' </summary>
''' <summary>
''' Print-layout icon for a workstation's type. It starts with the default picture and is replaced
''' by the icon looked up in the Postazioni table.
''' </summary>
<System.ComponentModel.DesignerCategory("Code")> _
Public Class OggettoImmagineIconaTicketContattoPostazione
    Inherits LanleRix.ModuliStampa.OggettoImmagineBitmap

    ''' <summary>
    ''' Built for each instance from the prefix and the upper-cased resource text, giving the form
    ''' "[prefix: TEXT]"; it becomes the element name during initialization.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & PREFISSO_STC & ": " & My.Resources.Resources.Icona.ToUpper & "]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.IMMAGINE

    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.ICONA_CONTATTO_TICKET_POSTAZIONE

    Private CONTROLLO_AUTOMATICO As Boolean = True

    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_TICKET

    ''' <summary>
    ''' Both resize directions start disabled and have their lock flags set, so the picture keeps
    ''' the size taken from its image.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = False
    Private RESIZABLE_WE_LOCK As Boolean = True

    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As System.Version, ByVal ModuloCorrente As TipoModulo, ByVal FontFormatString As String)

        ' The flag is set before anything else, so a repeat call changes nothing, even one that
        ' passes another version or module.
        If Not SwControlloInizializzato_internal Then
            SwControlloInizializzato_internal = True

            ' Version and module type must be stored before CompatibilitàConModulo is read at the
            ' end of this block, because that property depends on both.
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

            ' The element starts from the default picture until GeneraValoreAutomatico puts in the
            ' workstation's icon.
            PictureBox.Image = PictureBoxDefault.Image

            ImpostaDimensioniOriginali()
            ValorizzaImmagine(CompatibilitàConModulo)
        End If

    End Sub

    ''' <summary>
    ''' Ritorna vero se l'oggetto corrente è compatibile con 
    ''' il modulo di stampa corrente
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            ' Any module type outside the four ticket types keeps this value.
            Dim RetVal As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE
            Select Case TipoModuloCorrente_internal
                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO, TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE, _
                        TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE, TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                    ' System.Version compares one component at a time, and a missing component
                    ' counts as lower than zero. So 3.4.9 and a two-part 3.5 both fall below 3.5.0
                    ' and give ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, while 3.5.0 or 3.6
                    ' give ELEMENTO_COMPATIBILE.
                    If VersioneDatabase_internal < New System.Version(3, 5, 0) Then
                        RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                    Else
                        RetVal = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                    End If
            End Select

            Return RetVal
        End Get
    End Property

    ''' <summary>
    ''' An upper bound of 1 makes a two-byte array, and every read of ImmagineByte shares it.
    ''' </summary>
    Dim ArrayImmagine(1) As Byte

    Public Overrides ReadOnly Property ImmagineByte As Byte()
        Get
            ' Each read sets the first byte to 0 and returns the same array instance, so every
            ' caller gets two bytes and never the picture.
            ArrayImmagine(0) = 0
            Return ArrayImmagine
        End Get
    End Property

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As System.Object) As Boolean
        Dim angf As New Icone
        Dim SwErrore As Boolean
        Dim postazione As OggettoPostazione
        Dim spDb As SP
        Dim Cn As SqlClient.SqlConnection
        Dim Cmd As SqlClient.SqlCommand
        Dim QyStringa As String
        Dim dr As SqlClient.SqlDataReader
        Dim versione As Version
        Dim SIDTipoPostazione As System.Guid

        dr = Nothing

        ' CType raises InvalidCastException if Oggetto is not an OggettoPostazione, and it does so
        ' before any connection is made.
        postazione = CType(Oggetto, OggettoPostazione)

        spDb = New SP(postazione.ConnectionTimeOut)
        versione = spDb.VersioneRidottaDatabase(postazione.NomeServer, postazione.NomeDataBase)

        ' The three reserved identifiers skip the database and show IMMAGINE_VUOTA. SwErrore stays
        ' False on this path, so the function returns True.
        Select Case postazione.SIDPostazione
            Case GUID_NULLO, GUID_POSTAZIONE_SCARICO, GUID_POSTAZIONE_CARICO
                Me.PictureBox.Image = angf.ImageListDinamica.Images(angf.IMMAGINE_VUOTA)
            Case Else

                Cn = New SqlClient.SqlConnection(spDb.StringaConnessione(postazione.NomeServer, postazione.NomeDataBase))

                ' If Open fails, SwErrore is set, the IMMAGINE_POSTAZIONE_VIETATA branch below
                ' runs, and the function returns False.
                Try
                    Cn.Open()
                Catch ex As Exception
                    SwErrore = True
                    ex.Message.ToString()
                End Try

                If Not SwErrore Then
                    Try
                    ' The query filters on both the organization identifier and the workstation
                    ' identifier, so a workstation is found only within its own organization.
                    QyStringa = "Select SIDTipoPostazione"
                    QyStringa = QyStringa & " from Postazioni"
                    QyStringa = QyStringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                    QyStringa = QyStringa & "   and SIDPostazione = @SIDPostazione"

                    Cmd = New SqlClient.SqlCommand(QyStringa, Cn)
                    Cmd.Parameters.AddWithValue("@SIDOrganizzazione", postazione.SIDOrganizzazione)
                    Cmd.Parameters.AddWithValue("@SIDPostazione", postazione.SIDPostazione)

                    ' A failed query also sets SwErrore. The forbidden icon is shown, and the
                    ' outer Finally still closes the connection.
                    Try
                        dr = Cmd.ExecuteReader()
                    Catch ex As Exception
                        SwErrore = True
                        ex.Message.ToString()
                    End Try

                    If Not SwErrore Then
                        With dr
                            Try
                            ' Only the first row is read. With no row the forbidden icon is shown,
                            ' but SwErrore stays False, so a missing workstation still returns
                            ' True.
                            If .HasRows Then

                                .Read()

                                ' GetGuid throws if the column holds NULL. That exception leaves
                                ' this function, but the Finally blocks close the reader and then
                                ' the connection first.
                                SIDTipoPostazione = .GetGuid(0)

                                ' The type GUID, together with the server, database and
                                ' organization, chooses the key into ImageListDinamica.
                                Me.PictureBox.Image = angf.ImageListDinamica.Images(angf.CodiceIconaDinamicaPerSIDTipoPostazione(postazione.NomeServer, postazione.NomeDataBase, postazione.SIDOrganizzazione, SIDTipoPostazione))
                            Else
                                Me.PictureBox.Image = angf.ImageListDinamica.Images(angf.IMMAGINE_POSTAZIONE_VIETATA)
                            End If

                            Finally
                            ' The reader is closed in Finally, so it is always shut before the
                            ' outer Finally closes the connection.
                            .Close()
                            End Try
                        End With

                    Else
                        Me.PictureBox.Image = angf.ImageListDinamica.Images(angf.IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                    Finally
                    Cn.Close()
                    End Try

                Else
                    Me.PictureBox.Image = angf.ImageListDinamica.Images(angf.IMMAGINE_POSTAZIONE_VIETATA)
                End If
        End Select

        ' This runs on every path, after the picture has been chosen.
        ImpostaDimensioniOriginali()

        ' Returns True on success, including the reserved identifiers and a missing row. Returns
        ' False only when Open or ExecuteReader failed.
        Return Not SwErrore

    End Function

    Public Overrides Sub MostraProprietà()
        ' The dialog gets this element and two False flags, and it is disposed once
        ' ShowDialogConDati returns.
        Dim frmProprietà As New OggettoImmagineBitmapProprietà

        frmProprietà.ShowDialogConDati(Me, False, False)
        frmProprietà.Dispose()
    End Sub

End Class
