Imports System.Data.SqlClient
Imports System.IO
Imports System.Drawing.Image
Imports LanleRix.StoredProcedures
Imports System.Drawing.Drawing2D

Partial Public Class Icone
    Inherits System.ComponentModel.Component

#Region "Root Dir"
#End Region

#Region "Wait Window for Background Thread Updates"
#End Region

#Region "Overridable Method - Update from WinSocket"
#End Region

#Region "Images list unbound from Network"
#End Region

#Region "Network Environment ImageList"
#End Region

#Region " Immagini Icone Hardware Standard "
#End Region

#Region " Immagini Icone Software Dinamiche "
#End Region

#Region " Connectors "
#End Region

#Region " Enterprise Services"
#End Region

#Region "SubRoutines"
    ' Restituisce l'Id della Icona in base all'SID dell'HardwareManager
    Public Function CodiceIconaDinamicaPerSIDHardware(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As System.Guid, ByVal SIDHardware As System.Guid) As Integer

        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean
        Dim _Query As String
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing
        Dim SIDTipoHardware As Guid
        Dim _DictionaryKey As String = ""

        '****************************************************************************
        ' Connessione al database
        '****************************************************************************
        _SqlConnection = New SqlConnection(_SP.StringaConnessione(Server, DataBase))
        Try
            _SqlConnection.Open()
        Catch ex As Exception
            _FlagErrore = True
            Dim _Errore As String = ex.Message
        End Try
        If _FlagErrore = False Then

            '****************************************************************************
            ' Determina, in base al sid dell'HardwareManager, il sid del TipoHardware
            '****************************************************************************
            _Query = "Select SIDTipoHardware"
            _Query &= " from Hardware"
            _Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            _Query &= "   and SIDHardware = @SIDHardware"

            _SqlCommand = New SqlCommand(_Query, _SqlConnection)
            _SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            _SqlCommand.Parameters.AddWithValue("@SIDHardware", SIDHardware.ToString)
            Try
                _SqlDataReader = _SqlCommand.ExecuteReader()
            Catch ex As Exception
                ' Errore
                Dim _Errore As String = ex.Message
                _FlagErrore = True
            End Try
            If _FlagErrore = False Then
                With _SqlDataReader
                    If .HasRows Then
                        .Read()
                        ' Only the first matching row is used. If no Hardware row matches,
                        ' SIDTipoHardware is never assigned and the type lookup below still runs
                        ' with it.
                        SIDTipoHardware = .GetGuid(0)
                    End If
                    ' The reader is closed before the next command runs on this connection. With
                    ' default connection settings, only one open reader per connection is allowed.
                    .Close()
                End With

                ' The cache key is organization plus hardware type. Every hardware item of the
                ' same type in the same organization shares one image.
                _DictionaryKey = SIDOrganizzazione.ToString & "TH" & SIDTipoHardware.ToString

                '****************************************************************************
                ' Se non è già nella collection la aggiunge
                '****************************************************************************
                If ImageListDinamica.Images(_DictionaryKey) Is Nothing Then

                    '****************************************************************************
                    ' Determina l'icona associata al TipoHardware
                    '****************************************************************************
                    _Query = "Select TipoIcona"
                    _Query &= " from TipiHardware"
                    _Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
                    _Query &= "   and SIDTipoHardware = @SIDTipoHardware"

                    _SqlCommand = New SqlCommand(_Query, _SqlConnection)
                    _SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
                    _SqlCommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware.ToString)
                    Try
                        _SqlDataReader = _SqlCommand.ExecuteReader()
                    Catch ex As Exception
                        ' Errore
                        Dim _Errore As String = ex.Message
                        _FlagErrore = True
                    End Try
                    If _FlagErrore = False Then
                        With _SqlDataReader
                            If .HasRows Then
                                .Read()
                                ' Legge l'immagine
                                Try
                                    ' GetValue returns an Object that is converted to a byte
                                    ' array. A NULL TipoIcona fails this conversion, so a NULL
                                    ' column takes the error branch rather than the "no row"
                                    ' branch.
                                    _DataArray = .GetValue(0)
                                    _MemoryStream.Write(_DataArray, 0, _DataArray.Length)
                                    _Immagine = Image.FromStream(_MemoryStream)
                                Catch ex As Exception
                                    _FlagErrore = True
                                    ' Errore
                                    Dim _Errore As String = ex.Message

                                End Try
                                If _FlagErrore = False Then
                                    ' Lo aggiunge alla collection
                                    ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)

                                    ' Ritorna l'indice dell'immagine appena aggiunta
                                    CodiceIconaDinamicaPerSIDHardware = ImageListIconeDinamiche_internal.Images.Count - 1
                                Else
                                    ' There are two separate fallbacks. A read or decode failure
                                    ' returns the IMMAGINE_ICONA_IGNOTO_VIETATO image, and a
                                    ' missing row returns IMMAGINE_ICONA_IGNOTO. A failure is
                                    ' never cached, so the next call queries again.
                                    CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
                                End If
                            Else

                                ' Descrive l'icona di default "icona ignoto"
                                CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO)

                            End If
                            .Close()
                        End With
                    Else

                        ' Descrive l'icona di default "icona ignoto"
                        CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

                    End If

                Else
                    ' lo ha già aggiunto

                    ' Ritorna l'indice dell'immagine 
                    CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(_DictionaryKey)

                End If

            Else

                CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If
            ' The connection is closed only after the reader has been closed and the result
            ' chosen.
            _SqlConnection.Close()
        Else

            ' If the connection cannot be opened, the caller gets the fallback image index instead
            ' of an exception. IndexOfKey returns -1 if that fallback key is not in the list.
            CodiceIconaDinamicaPerSIDHardware = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

        End If

    End Function

    ' Restituisce l'Id della Icona in base all'SID dell'HardwareDriverClasses
    Public Function CodiceIconaDinamicaDriverClass(ByVal Server As String, ByVal DataBase As String, ByVal DriverClass As String) As Integer
        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean = False
        Dim _Query As String = ""
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing

        ' The key is the uppercased concatenation of server, database and class, so the cache is
        ' per database and case-insensitive. For example, "srv", "inv", "Net" gives "SRVINVNET".
        Dim _DictionaryKey As String = UCase(Server & DataBase & DriverClass)

        '****************************************************************************
        ' Se non è già nella collection la aggiunge
        '****************************************************************************
        If ImageListDinamica.Images(_DictionaryKey) Is Nothing Then

            '****************************************************************************
            ' connessione al database
            '****************************************************************************
            _SqlConnection = New SqlConnection(_SP.StringaConnessione(Server, DataBase))
            Try
                _SqlConnection.Open()
            Catch ex As Exception
                _FlagErrore = True
                Dim _Errore As String = ex.Message
            End Try
            If _FlagErrore = False Then

                '****************************************************************************
                ' Determina l'icona associata alla DriverClass
                '****************************************************************************
                _Query = "Select TipoIcona"
                _Query &= " from HardwareDriverClasses"
                ' Both sides are uppercased, so the match does not depend on the column's
                ' collation or on the caller's casing.
                _Query &= " where upper(DriverClass) = @DriverClass"

                _SqlCommand = New SqlCommand(_Query, _SqlConnection)
                ' The parameter is uppercased to match upper(DriverClass) in the query.
                _SqlCommand.Parameters.AddWithValue("@DriverClass", UCase(DriverClass))
                Try
                    _SqlDataReader = _SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ' Errore
                    Dim _Errore As String = ex.Message
                    _FlagErrore = True
                End Try
                If _FlagErrore = False Then
                    With _SqlDataReader
                        If .HasRows Then
                            .Read()
                            Try
                                ' Legge l'immagine
                                _DataArray = .GetValue(0)
                                _MemoryStream.Write(_DataArray, 0, _DataArray.Length)

                                ' The decoded image is cloned before it is stored.
                                _Immagine = CType(Image.FromStream(_MemoryStream).Clone, Image)

                            Catch ex As Exception
                                _FlagErrore = True
                                ' MsgBox blocks the calling thread until the user closes it. A
                                ' failed image is not cached, so every later call for the same
                                ' class shows the box again.
                                MsgBox(My.Resources.Resources.Errore_durante_la_lettura_dell_immagine_associata_al_driver_class & " '" & UCase(DriverClass) & "'. " & My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End Try
                            If _FlagErrore = False Then

                                ' Lo aggiunge alla collection
                                ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)

                                ' Ritorna l'indice dell'immagine appena aggiunta
                                CodiceIconaDinamicaDriverClass = ImageListIconeDinamiche_internal.Images.Count - 1

                            Else

                                ' Descrive l'icona di default "icona ignoto"
                                CodiceIconaDinamicaDriverClass = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

                            End If

                        Else

                            ' Descrive l'icona di default "icona ignoto"
                            CodiceIconaDinamicaDriverClass = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO)

                        End If
                        .Close()
                    End With
                Else

                    ' Descrive l'icona di default "icona ignoto"
                    CodiceIconaDinamicaDriverClass = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

                End If
                _SqlConnection.Close()
            Else

                ' Descrive l'icona di default "icona ignoto"
                CodiceIconaDinamicaDriverClass = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If

        Else
            ' lo ha già aggiunto

            ' Ritorna l'indice dell'immagine 
            CodiceIconaDinamicaDriverClass = ImageListDinamica.Images.IndexOfKey(_DictionaryKey)

        End If

    End Function

    ' Restituisce l'Id della Icona in base all'SID dell'HardwareSoftwareProviders
    Public Function CodiceIconaDinamicaSoftwareProvider(ByVal Server As String, ByVal DataBase As String, ByVal SoftwareProvider As String) As Integer

        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean
        Dim _Query As String = ""
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing

        Dim _DictionaryKey As String = UCase(Server & DataBase & SoftwareProvider)

        '****************************************************************************
        ' Se non è già nella collection la aggiunge
        '****************************************************************************
        If ImageListDinamica.Images(_DictionaryKey) Is Nothing Then

            '****************************************************************************
            ' connessione al database
            '****************************************************************************
            _SqlConnection = New SqlConnection(_SP.StringaConnessione(Server, DataBase))
            Try
                _SqlConnection.Open()
            Catch ex As Exception
                _FlagErrore = True
                Dim _Errore As String = ex.Message
            End Try
            If _FlagErrore = False Then


                '****************************************************************************
                ' Determina l'icona associata al SoftwareProvider
                '****************************************************************************
                _Query = "Select TipoIcona"
                _Query &= " from HardwareSoftwareProviders"
                _Query &= " where upper(SoftwareProvider) = @SoftwareProvider"

                _SqlCommand = New SqlCommand(_Query, _SqlConnection)
                ' The parameter is uppercased to match upper(SoftwareProvider) in the query.
                _SqlCommand.Parameters.AddWithValue("@SoftwareProvider", UCase(SoftwareProvider))
                Try
                    _SqlDataReader = _SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ' Errore
                    Dim _Errore As String = ex.Message
                    _FlagErrore = True
                End Try
                If _FlagErrore = False Then
                    With _SqlDataReader
                        If .HasRows Then
                            .Read()
                            Try
                                ' Legge l'immagine
                                _DataArray = .GetValue(0)
                                _MemoryStream.Write(_DataArray, 0, _DataArray.Length)

                                _Immagine = CType(Image.FromStream(_MemoryStream).Clone, Image)

                            Catch ex As Exception
                                _FlagErrore = True
                                MsgBox(My.Resources.Resources.Errore_durante_la_lettura_dell_immagine_associata_al_Software_Provider & " '" & UCase(SoftwareProvider) & "'. " & My.Resources.Resources.Il_sistema_ha_risposto_con_il_messaggio & " " & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                            End Try
                            If _FlagErrore = False Then

                                ' Lo aggiunge alla collection
                                ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)

                                ' Ritorna l'indice dell'immagine appena aggiunta
                                CodiceIconaDinamicaSoftwareProvider = ImageListIconeDinamiche_internal.Images.Count - 1

                            Else

                                ' Descrive l'icona di default "icona ignoto"
                                CodiceIconaDinamicaSoftwareProvider = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_SOFTWARE_VIETATO)

                            End If

                        Else

                            ' Descrive l'icona di default "icona software"
                            CodiceIconaDinamicaSoftwareProvider = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_SOFTWARE)

                        End If
                        .Close()
                    End With
                Else

                    ' Descrive l'icona di default "icona ignoto"
                    CodiceIconaDinamicaSoftwareProvider = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_SOFTWARE_VIETATO)

                End If
                _SqlConnection.Close()
            Else

                ' Descrive l'icona di default "icona ignoto"
                CodiceIconaDinamicaSoftwareProvider = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_SOFTWARE_VIETATO)

            End If

        Else
            ' lo ha già aggiunto

            ' Ritorna l'indice dell'immagine 
            CodiceIconaDinamicaSoftwareProvider = ImageListDinamica.Images.IndexOfKey(_DictionaryKey)

        End If

    End Function

    ' Restituisce l'Id della Icona in base all'estensione del file
    Public Function CodiceIconaDinamicaEstensioneFile(ByVal Server As String, ByVal DataBase As String, ByVal Estensione As String) As Integer

        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean
        Dim _Query As String
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing

        ' "EXT" is placed between the database and the extension. For example, "srv", "inv", "pdf"
        ' gives "SRVINVEXTPDF".
        Dim _DictionaryKey As String = UCase(Server & DataBase & "EXT" & Estensione)

        '****************************************************************************
        ' Se non è già nella collection la aggiunge
        '****************************************************************************
        If ImageListDinamica.Images(_DictionaryKey) Is Nothing Then

            '****************************************************************************
            ' Connessione al database
            '****************************************************************************
            _SqlConnection = New SqlConnection(_SP.StringaConnessione(Server, DataBase))
            Try
                _SqlConnection.Open()
            Catch ex As Exception
                _FlagErrore = True
                Dim _Errore As String = ex.Message
            End Try
            If _FlagErrore = False Then

                '****************************************************************************
                ' Determina l'icona associata all'estension
                '****************************************************************************
                _Query = "Select Icona"
                _Query &= " from EstensioniFile"
                _Query &= " where upper(EstensioneFile) = @EstensioneFile"

                _SqlCommand = New SqlCommand(_Query, _SqlConnection)
                ' The parameter is uppercased to match upper(EstensioneFile) in the query.
                _SqlCommand.Parameters.AddWithValue("@EstensioneFile", UCase(Estensione))
                Try
                    _SqlDataReader = _SqlCommand.ExecuteReader()
                Catch ex As Exception
                    ' Errore
                    Dim _Errore As String = ex.Message
                    _FlagErrore = True
                End Try
                If _FlagErrore = False Then
                    With _SqlDataReader
                        If .HasRows Then
                            .Read()
                            ' Legge l'immagine
                            Try
                                _DataArray = .GetValue(0)
                                _MemoryStream.Write(_DataArray, 0, _DataArray.Length)

                                _Immagine = CType(Image.FromStream(_MemoryStream).Clone, Image)

                            Catch ex As Exception
                                ' This message interrupts the user on every failing call, because
                                ' nothing is cached on failure.
                                MsgBox(My.Resources.Resources.Errore_durante_la_lettura_dell_immagine_associata_all_estensione & " '" & Estensione & "'!", MsgBoxStyle.Critical, My.Resources.Resources.Attenzione)
                                _FlagErrore = True
                            End Try
                            If _FlagErrore = False Then

                                ' Lo aggiunge alla collection
                                ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)

                                ' Ritorna l'indice dell'immagine appena aggiunta
                                CodiceIconaDinamicaEstensioneFile = ImageListIconeDinamiche_internal.Images.Count - 1
                            Else
                                CodiceIconaDinamicaEstensioneFile = ImageListDinamica.Images.IndexOfKey(DOCUMENTO_VIETATO)
                            End If
                        Else
                            ' An extension with no row in EstensioniFile gets the generic document
                            ' icon. Only a failed query or decode returns DOCUMENTO_VIETATO.
                            CodiceIconaDinamicaEstensioneFile = ImageListDinamica.Images.IndexOfKey(DOCUMENTO_GENERICO)
                        End If
                        .Close()
                    End With
                Else

                    ' Descrive l'icona di default "icona ignoto"
                    CodiceIconaDinamicaEstensioneFile = ImageListDinamica.Images.IndexOfKey(DOCUMENTO_VIETATO)

                End If
                _SqlConnection.Close()
            Else

                ' Descrive l'icona di default "icona ignoto"
                CodiceIconaDinamicaEstensioneFile = ImageListDinamica.Images.IndexOfKey(DOCUMENTO_VIETATO)

            End If

        Else
            ' lo ha già aggiunto

            ' Ritorna l'indice dell'immagine 
            CodiceIconaDinamicaEstensioneFile = ImageListDinamica.Images.IndexOfKey(_DictionaryKey)

        End If

    End Function


#End Region


#Region "Funzioni dinamiche per l'image list - Connettori"
    ''' <summary>
    ''' Funzione che aggiunge alla immagine list una nuova immagine sovrapponendo la maschera grafica all'immagine del connettore
    ''' a seconda dello stato del connettore stesso
    ''' </summary>
    Public Function CodiceIconaDinamicaPerConnettore(ByVal NomeServer As String, ByVal NomeDataBase As String, _
               ByVal GUIDConnettore As System.Guid, ByVal NomeServerConnettore As String, ByVal Stato As LanleRix.StoredProcedures.ConnectorStatus) As Integer

        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean
        Dim _Query As String
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing
        Dim _DictionaryKey As String = ""

        '****************************************************************************
        ' Connessione al database
        '****************************************************************************
        _SqlConnection = New SqlConnection(_SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            _SqlConnection.Open()
        Catch ex As Exception
            _FlagErrore = True
            Dim _Errore As String = ex.Message
        End Try
        If _FlagErrore = False Then

            '****************************************************************************
            ' Determina, in base al GUIDConnettore del connettore, l'icona associata
            '****************************************************************************
            _Query = "Select IconaConnettore"
            _Query &= " from AggiornamentoConnettori"
            _Query &= " where GUIDConnettore = @GUIDConnettore"

            _SqlCommand = New SqlCommand(_Query, _SqlConnection)
            _SqlCommand.Parameters.AddWithValue("@GUIDConnettore", GUIDConnettore.ToString)
            Try
                _SqlDataReader = _SqlCommand.ExecuteReader()
            Catch ex As Exception
                ' Errore
                Dim _Errore As String = ex.Message
                _FlagErrore = True
            End Try
            If _FlagErrore = False Then
                With _SqlDataReader
                    If .HasRows Then
                        .Read()
                        ' Legge l'immagine
                        Try
                            _DataArray = .GetValue(0)
                            _MemoryStream.Write(_DataArray, 0, _DataArray.Length)
                            _Immagine = Image.FromStream(_MemoryStream)
                        Catch ex As Exception
                            _FlagErrore = True
                            ' Errore
                            Dim _Errore As String = ex.Message

                        End Try

                        ' The query, decode and overlay run on every call, even when this
                        ' connector and state are already cached. Only the Add is skipped on a
                        ' hit, so the first image stored under a key stays in place.
                        If _FlagErrore = False Then

                            ' Every ConnectorStatus except CONNECTOR_WEB is mapped one-to-one to an
                            ' overlay type.
                            Select Case Stato

                                Case StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_PAUSED
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_PAUSED)

                                Case StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_RUNNING
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_RUNNING)

                                Case StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_STOPPED
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_STOPPED)

                                ' The service warning state
                                ' maps to the MASK_WARNING overlay.
                                Case StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_WARNING
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_WARNING)

                                Case StoredProcedures.ConnectorStatus.CONNECTOR_NTSERVICE_ERROR
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_ERROR)

                                Case StoredProcedures.ConnectorStatus.CONNECTOR_FORBIDDEN
                                    SovrapponiImmagini(_Immagine, TipoMascheraGrafica.MASK_FORBIDDEN)

                                ' CONNECTOR_WEB (no service state) leaves the decoded icon unchanged, with no overlay.
                                Case StoredProcedures.ConnectorStatus.CONNECTOR_WEB

                            End Select

                            ' The state name is part of the key, so one connector gets a separate
                            ' cached image per status. For example, a connector GUID in state
                            ' CONNECTOR_NTSERVICE_RUNNING is stored under that GUID text followed by
                            ' "CONNECTOR_NTSERVICE_RUNNING".
                            _DictionaryKey = GUIDConnettore.ToString & Stato.ToString

                            If ImageListDinamica.Images(_DictionaryKey) Is Nothing Then
                                ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)
                            End If

                            ' Ritorna l'indice dell'immagine 
                            CodiceIconaDinamicaPerConnettore = ImageListIconeDinamiche_internal.Images.IndexOfKey(_DictionaryKey)

                        Else
                            CodiceIconaDinamicaPerConnettore = ImageListDinamica.Images.IndexOfKey(IMMAGINE_CONNETTORE_VIETATO)
                        End If
                    Else
                        CodiceIconaDinamicaPerConnettore = ImageListDinamica.Images.IndexOfKey(IMMAGINE_CONNETTORE_GENERICO)
                    End If
                    .Close()
                End With
            Else
                CodiceIconaDinamicaPerConnettore = ImageListDinamica.Images.IndexOfKey(IMMAGINE_CONNETTORE_VIETATO)
            End If
            _SqlConnection.Close()
        Else
            CodiceIconaDinamicaPerConnettore = ImageListDinamica.Images.IndexOfKey(IMMAGINE_CONNETTORE_VIETATO)
        End If


    End Function
#End Region


#Region "Funzioni dinamiche per l'image list - Enterprise Services"
    ''' <summary>
    ''' Funzione che aggiunge alla immagine list, o aggiorna, l'immagine associata al servizio enterprise
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDServizioEnterprise(ByVal NomeServer As String, ByVal NomeDataBase As String, _
               ByVal SIDOrganizzazione As System.Guid, ByVal SIDServizioEnterprise As System.Guid) As Integer

        Dim _SqlConnection As SqlConnection
        Dim _SqlCommand As SqlCommand
        Dim _SqlDataReader As SqlDataReader = Nothing
        Dim _FlagErrore As Boolean
        Dim _Query As String = ""
        Dim _SP As New SP(ConnectionTimeOut)
        Dim _GUIDGruppoDiServizi As Guid
        Dim _DataArray() As Byte
        Dim _MemoryStream As New MemoryStream
        Dim _Immagine As Image = Nothing
        Dim _DictionaryKey As String = ""
        Dim _PosizionePmg As Integer = 0

        '****************************************************************************
        ' Connessione al database
        '****************************************************************************
        _SqlConnection = New SqlConnection(_SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            _SqlConnection.Open()
        Catch ex As Exception
            _FlagErrore = True
            Dim _Errore As String = ex.Message
        End Try
        If _FlagErrore = False Then

            '****************************************************************************
            ' Determina l'icona associata al servizio enterprise ed il gruppo di servizi
            '****************************************************************************
            _Query = "Select SIDGruppoDiServizi, TipoIcona"
            _Query &= " from SEGruppiDiServiziServiziEnterprise"
            _Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            _Query &= "   and SIDServizioEnterprise = @SIDServizioEnterprise"

            _SqlCommand = New SqlCommand(_Query, _SqlConnection)
            _SqlCommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione.ToString)
            _SqlCommand.Parameters.AddWithValue("@SIDServizioEnterprise", SIDServizioEnterprise.ToString)
            Try
                _SqlDataReader = _SqlCommand.ExecuteReader()
            Catch ex As Exception
                ' Errore
                Dim _Errore As String = ex.Message
                _FlagErrore = True
            End Try
            If _FlagErrore = False Then
                With _SqlDataReader
                    If .HasRows Then
                        .Read()
                        ' Legge l'immagine
                        Try
                            _GUIDGruppoDiServizi = .GetGuid(0)
                            _DataArray = .GetValue(1)
                            _MemoryStream.Write(_DataArray, 0, _DataArray.Length)
                            _Immagine = Image.FromStream(_MemoryStream)
                            ' The key contains the service group as well as the service. The same
                            ' service reached through two groups is cached twice, for example org
                            ' GUID + "TH" + group GUID + "TH" + service GUID.
                            _DictionaryKey = SIDOrganizzazione.ToString & "TH" & _GUIDGruppoDiServizi.ToString & "TH" & SIDServizioEnterprise.ToString
                        Catch ex As Exception
                            _FlagErrore = True
                            ' Errore
                            Dim _Errore As String = ex.Message

                        End Try
                        If _FlagErrore = False Then

                            ' When the key already exists, the image is replaced at the same
                            ' position instead of being added again. The returned index stays
                            ' stable, and views bound to it show the new icon.
                            If ImageListIconeDinamiche_internal.Images(_DictionaryKey) IsNot Nothing Then

                                ' Determina la sua posizione 
                                _PosizionePmg = ImageListIconeDinamiche_internal.Images.IndexOfKey(_DictionaryKey)

                                ImageListIconeDinamiche_internal.Images(_PosizionePmg) = _Immagine

                            Else

                                ' Aggiunge l'immagine 
                                ImageListIconeDinamiche_internal.Images.Add(_DictionaryKey, _Immagine)

                            End If

                            ' Ritorna l'indice dell'immagine 
                            CodiceIconaDinamicaPerSIDServizioEnterprise = ImageListIconeDinamiche_internal.Images.IndexOfKey(_DictionaryKey)

                        Else
                            ' In this function, fallback keys are looked up in
                            ' ImageListIconeDinamiche_internal.
                            CodiceIconaDinamicaPerSIDServizioEnterprise = ImageListIconeDinamiche_internal.Images.IndexOfKey(IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
                        End If
                    Else
                        CodiceIconaDinamicaPerSIDServizioEnterprise = ImageListIconeDinamiche_internal.Images.IndexOfKey(IMMAGINE_SERVIZIO_ENTERPRISE)
                    End If
                    .Close()
                End With
            Else
                CodiceIconaDinamicaPerSIDServizioEnterprise = ImageListIconeDinamiche_internal.Images.IndexOfKey(IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
            End If
            _SqlConnection.Close()
        Else
            CodiceIconaDinamicaPerSIDServizioEnterprise = ImageListIconeDinamiche_internal.Images.IndexOfKey(IMMAGINE_SERVIZIO_ENTERPRISE_VIETATO)
        End If

    End Function
#End Region

#Region "Funzioni comuni"
    ''' <summary>
    ''' Draws only the top-left 16x16 pixels of the source, unscaled, into a new 16x16 bitmap, then
    ''' paints the overlay at the origin at its own size. Larger icons are cropped rather than
    ''' shrunk. Because ImmagineSorgente is ByRef, the caller's variable is replaced by the composed
    ''' copy.
    ''' </summary>
    Public Sub SovrapponiImmagini(ByRef ImmagineSorgente As Image, ByVal TipoMaschera As TipoMascheraGrafica)

        Using bmpBase As New Bitmap(16, 16)

            Using g As Graphics = Graphics.FromImage(bmpBase)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                g.DrawImage(ImmagineSorgente, New Rectangle(0, 0, 16, 16), _
                             New Rectangle(0, 0, 16, 16), GraphicsUnit.Pixel)


                ' Each mask type reads a key from ImageListDinamica. If that key is missing,
                ' Images.Item returns Nothing and DrawImage throws, so every MASCHERA_* field must
                ' name a loaded image before connectors are drawn.
                Select Case TipoMaschera
                    Case TipoMascheraGrafica.MASK_RUNNING
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_AVVIATO), 0, 0)

                    Case TipoMascheraGrafica.MASK_STOPPED
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_ARRESTATO), 0, 0)

                    Case TipoMascheraGrafica.MASK_PAUSED
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_INPAUSA), 0, 0)

                    Case TipoMascheraGrafica.MASK_WARNING
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_ALLARME), 0, 0)

                    Case TipoMascheraGrafica.MASK_ERROR
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_ERRORE), 0, 0)

                    Case TipoMascheraGrafica.MASK_FORBIDDEN
                        g.DrawImage(ImageListDinamica.Images.Item(MASCHERA_VIETATO), 0, 0)

                End Select

                g.Save()

                ' The clone has to be taken here, inside the Using block. bmpBase is disposed at
                ' End Using, and returning it directly would hand back a disposed bitmap.
                ImmagineSorgente = bmpBase.Clone
            End Using
        End Using

    End Sub
#End Region


End Class

''' <summary>
''' These are P/Invoke declarations for the GDI calls used by ImageUtilities.CaptureWindow. Every
''' handle created through them must be freed through DeleteDC or DeleteObject.
''' </summary>
Public Class GDI32

    'The BitBlt function performs a bit-block transfer of the color data
    'corresponding to a rectangle of pixels from the specified source device
    'context into a destination device context.

    Public Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdc As IntPtr, _
         ByVal nXDest As Integer, ByVal nYDest As Integer, _
         ByVal nWidth As Integer, ByVal nHeight As Integer, _
         ByVal hdcSrc As IntPtr, _
         ByVal nXSrc As Integer, ByVal nYSrc As Integer, _
         ByVal dwRop As Integer) As Boolean


    'The CreateCompatibleBitmap function creates a bitmap compatible with the device that is associated with the specified device context.
    Public Declare Auto Function CreateCompatibleBitmap Lib "gdi32.dll" _
        (ByVal hDC As IntPtr, _
         ByVal nWidth As Integer, _
         ByVal nHeight As Integer) As IntPtr


    'The CreateCompatibleDC function creates a memory device context (DC) compatible with the specified device.
    Public Declare Auto Function CreateCompatibleDC Lib "gdi32.dll" _
      (ByVal hDC As IntPtr) As IntPtr


    'The DeleteDC function deletes the specified device context (DC).
    Public Declare Auto Function DeleteDC Lib "gdi32.dll" (ByVal hDC As IntPtr) As Boolean

    'The DeleteObject function deletes a logical pen, brush, font, bitmap, region, or palette, freeing all system resources associated with the object.
    'After the object is deleted, the specified handle is no longer valid.
    Public Declare Auto Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    'The SelectObject function selects an object into the specified device context (DC).
    'The new object replaces the previous object of the same type.
    Public Declare Auto Function SelectObject Lib "gdi32.dll" (ByVal hDC As IntPtr, ByVal hObject As IntPtr) As IntPtr

End Class

''' <summary>
''' These are P/Invoke declarations for the window and device-context calls used for screen capture.
''' Every DC obtained with GetWindowDC must be returned with ReleaseDC.
''' </summary>
Public Class User32

    'The GetDesktopWindow function returns a handle to the desktop window. The desktop window covers the entire screen.
    'The desktop window is the area on top of which other windows are painted.
    Public Declare Auto Function GetDesktopWindow Lib "user32.dll" () As IntPtr


    'The GetDC function retrieves a handle to a display device context (DC) for the client area of a specified window or for
    'the entire screen. You can use the returned handle in subsequent GDI functions to draw in the DC. The device context is an
    'opaque data structure, whose values are used internally by GDI.
    'The GetDCEx function is an extension to GetDC, which gives an application more control over how and whether clipping occurs in
    ' the client area
    Public Declare Auto Function GetWindowDC Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr


    'The GetWindowRect function retrieves the dimensions of the bounding rectangle of the specified window. The dimensions are given
    'in screen coordinates that are relative to the upper-left corner of the screen.
    Public Declare Auto Function GetWindowRect Lib "user32.dll" (ByVal hWnd As IntPtr, ByRef rect As RECT) As IntPtr

    'The ReleaseDC function releases a device context (DC), freeing it for use by other applications. The effect of the ReleaseDC function depends on the type of device context.
    Public Declare Auto Function ReleaseDC Lib "user32.dll" (hWnd As IntPtr, hDC As IntPtr) As IntPtr

End Class

''' <summary>
''' The field order must stay left, top, right, bottom. The structure is passed ByRef to
''' GetWindowRect and must match the Win32 RECT layout.
''' </summary>
Public Structure RECT

    Public left As Integer
    Public top As Integer
    Public right As Integer
    Public bottom As Integer

End Structure

Public Class ImageUtilities

    ''' <summary>
    ''' This is the raster operation code that copies source pixels unchanged.
    ''' </summary>
    Public Const SRCCOPY As Integer = &HCC0020

    Public Function CaptureScreen() As Image

        ' The capture size comes from the desktop window's rectangle.
        Dim handle As IntPtr = User32.GetDesktopWindow()
        Return CaptureWindow(handle)

    End Function


    Public Function CaptureWindow(ByVal handle As IntPtr) As Image

        ' GetWindowDC covers the whole window, including the title bar and borders. The copy below
        ' starts at its origin 0,0.
        Dim hdcSrc As IntPtr = User32.GetWindowDC(handle)
        Dim windowRect As RECT = New RECT
        Dim width, height As Integer

        User32.GetWindowRect(handle, windowRect)

        ' Width and height are the differences between the edges. For example, left 100 and right
        ' 900 give a width of 800, and top 50 and bottom 650 give a height of 600.
        width = windowRect.right - windowRect.left
        height = windowRect.bottom - windowRect.top

        ' create a device context we can copy to
        Dim hdcDest As IntPtr = GDI32.CreateCompatibleDC(hdcSrc)

        ' create a bitmap we can copy it to
        Dim hBitmap As IntPtr = GDI32.CreateCompatibleBitmap(hdcSrc, width, height)

        ' select the bitmap object
        Dim hOld As IntPtr = GDI32.SelectObject(hdcDest, hBitmap)

        ' bitblt over
        GDI32.BitBlt(hdcDest, 0, 0, width, height, hdcSrc, 0, 0, SRCCOPY)

        ' restore selection
        GDI32.SelectObject(hdcDest, hOld)
        'delete device context
        GDI32.DeleteDC(hdcDest)

        ' release device context
        User32.ReleaseDC(handle, hdcSrc)
        'create image
        Dim img As Bitmap = Bitmap.FromHbitmap(hBitmap)
        'free objects
        GDI32.DeleteObject(hBitmap)
        Return img

    End Function

End Class

Public Enum TipoImmagineGrande
    IMMAGINE_SERVER_GRANDE
    IMMAGINE_SERVER_VIETATO_GRANDE
    IMMAGINE_SERVER_WARNING_GRANDE
    IMMAGINE_SERVER_CRITICAL_GRANDE
End Enum

Public Enum TipoIconaAvviso
    IMMAGINE_INFO
    IMMAGINE_WARNING
    IMMAGINE_CRITICAL
End Enum

''' <summary>
''' Each member has a Case in SovrapponiImmagini that picks an overlay key. A new member without a
''' matching Case produces the plain cropped icon.
''' </summary>
Public Enum TipoMascheraGrafica

    MASK_RUNNING
    MASK_STOPPED
    MASK_PAUSED
    MASK_WARNING
    MASK_ERROR
    MASK_FORBIDDEN

End Enum
