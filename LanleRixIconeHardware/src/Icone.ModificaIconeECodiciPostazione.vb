' Loads icon images stored in binary TipoIcona columns for hardware types, call types, enterprise
' services and workstation types, filtered by organization, and turns them into image-list
' entries. The CodiceIconaDinamicaPer* functions check the image list by a string key built as
' organization Guid, a two-letter tag, then type Guid. They query the database only when that key
' is missing, and return an image index. The ModificaIcona* subs read the bytes again and
' overwrite the slot whose index the matching CodiceIcona function returns. CercaPostazione and
' CodiceIconaDinamicaPerSIDPostazione choose their lookup by database version. Database and
' decoding exceptions are caught into the Errore/Esito locals and replaced by fallback icon
' indices.
Imports System.Data.SqlClient

Partial Public Class Icone
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' Holds the trimmed DescrizionePostazione of the last row found by CercaPostazione. It is left
    ''' unchanged when that lookup finds no row or fails, so it can still hold the description of an
    ''' earlier workstation.
    ''' </summary>
    Public StringaPostazioneCorrente As String

    ''' <summary>
    ''' Newly decoded icons are added to this list, and the ModificaIcona* subs overwrite entries in
    ''' it. The indices the CodiceIcona* functions return after an Add are Count - 1 of this
    ''' collection.
    ''' </summary>
    Public WithEvents ImageListIconeDinamiche_internal As System.Windows.Forms.ImageList

    ''' <summary>
    ''' Re-reads the TipoIcona bytes of one hardware type and writes the decoded image over the
    ''' entry that CodiceIconaDinamicaPerSIDTipoHardware reports for the same organization and type.
    ''' It returns nothing: a failed open, query or decode leaves the image list untouched, and the
    ''' message stays in Esito.
    ''' </summary>
    Public Sub ModificaIconaHardware(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid)
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim DataReader As SqlDataReader

        Dim Errore As Boolean
        Dim Esito As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

        ' Each method builds and owns its own connection from the server and database names, so
        ' calls are independent and share no open connection.
        ConnessioneDatabase = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        ' If Open throws, Errore stays True and every later step is skipped. No Close is needed
        ' because the connection never opened.
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then
            ' Esito is reused first as the SQL text and later as the exception message. Its value
            ' is only meaningful right after the step that set it.
            Esito = "Select TipoIcona"
            Esito = Esito + " from TipiHardware"
            ' Guid.ToString gives the hyphenated 36-character form, which is placed in quotes so
            ' SQL Server can compare it with the key column.
            Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Esito = Esito + "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

            ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
            Try
                DataReader = ComandoDatabase.ExecuteReader()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try
            If Errore = False Then
                With DataReader
                    ' Only the first row is read. If several rows matched the organization and
                    ' type, the others are ignored.
                    If .HasRows Then
                        .Read()
                        Try
                            ' A NULL TipoIcona comes back as DBNull, and the implicit conversion
                            ' to Byte() throws. The Catch turns that into Errore = True, just like
                            ' unreadable image data, so no replacement happens.
                            GruppoDiByte = .GetValue(0)
                            MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                            ' The bytes are first copied into the local MemoryStream, which gives
                            ' Image.FromStream a stream over the same data as the column.
                            ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                        Catch ex As System.Exception
                            Errore = True
                            Esito = ex.message
                        End Try
                        If Errore = False Then
                            ' The index comes from CodiceIconaDinamicaPerSIDTipoHardware. If the
                            ' "TH" key is not yet cached, that call opens a second connection and
                            ' adds the image first, so the slot it returns is then replaced here.
                            ' A clone is stored so the list entry is a separate Image object from
                            ' the local one.
                            ImageListIconeDinamiche_internal.Images.Item(CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoHardware)) = CType(ImmaginePCarrozzina.Clone, Image)
                        End If
                    End If
                    ' The reader is closed before the connection. It is closed both when a row was
                    ' found and when none was.
                    .Close()
                End With
            End If
            ' Reached only when Open succeeded, including when the query or decode failed, so an
            ' opened connection is closed on every path that opened it.
            ConnessioneDatabase.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same steps as ModificaIconaHardware, against TipiChiamata. The target slot is the one
    ''' CodiceIconaDinamicaPerSIDTipoChiamata finds or creates under its "TC" key.
    ''' </summary>
    Public Sub ModificaIconaTipoChiamata(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid)
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim DataReader As SqlDataReader

        Dim Errore As Boolean
        Dim Esito As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

        ConnessioneDatabase = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then
            Esito = "Select TipoIcona"
            Esito = Esito + " from TipiChiamata"
            Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Esito = Esito + "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

            ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
            Try
                DataReader = ComandoDatabase.ExecuteReader()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try
            If Errore = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        Try
                            GruppoDiByte = .GetValue(0)
                            MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                            ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                        Catch ex As System.Exception
                            Errore = True
                            Esito = ex.Message
                        End Try
                        If Errore = False Then
                            ' A failed decode leaves Errore True, so the index call below is
                            ' skipped and the existing call-type icon stays as it was.
                            ImageListIconeDinamiche_internal.Images.Item(CodiceIconaDinamicaPerSIDTipoChiamata(NomeServer, NomeDatabase, SIDOrganizzazione, SIDTipoChiamata)) = CType(ImmaginePCarrozzina.Clone, Image)
                        End If
                    End If
                    .Close()
                End With
            End If
            ConnessioneDatabase.Close()
        End If

    End Sub

    ''' <summary>
    ''' Same pattern again, reading TipoIcona from SEGruppiDiServiziServiziEnterprise for one
    ''' enterprise service. The slot index comes from CodiceIconaDinamicaPerSIDServizioEnterprise.
    ''' </summary>
    Public Sub ModificaIconaServizioEnterprise(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDServizioEnterprise As Guid)
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim DataReader As SqlDataReader

        Dim Errore As Boolean
        Dim Esito As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)

        ConnessioneDatabase = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDatabase))
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then
            Esito = "Select TipoIcona"
            Esito = Esito + " from SEGruppiDiServiziServiziEnterprise"
            Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Esito = Esito + "   and SIDServizioEnterprise = '" & SIDServizioEnterprise.ToString & "'"

            ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
            Try
                DataReader = ComandoDatabase.ExecuteReader()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try
            If Errore = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        Try
                            GruppoDiByte = .GetValue(0)
                            MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                            ' As in the other subs, a decode failure is caught and only sets
                            ' Errore and Esito.
                            ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                        Catch ex As System.Exception
                            Errore = True
                            Esito = ex.Message
                        End Try
                        If Errore = False Then
                            ImageListIconeDinamiche_internal.Images.Item(CodiceIconaDinamicaPerSIDServizioEnterprise(NomeServer, NomeDatabase, SIDOrganizzazione, SIDServizioEnterprise)) = CType(ImmaginePCarrozzina.Clone, Image)
                        End If
                    End If
                    .Close()
                End With
            End If
            ConnessioneDatabase.Close()
        End If

    End Sub


    ''' <summary>
    ''' Cerca l'indice della immagine Postazione associata a uno SIDPostazione specificato.
    ''' Il metodo restituisce anche la stringa Postazione associata allo SIDPostazione.
    ''' </summary>
    ''' <param name="NomeServer">Nome del server a cui collegarsi</param>
    ''' <param name="NomeDataBase">Nome del database</param>
    ''' <param name="SIDOrganizzazione">SID relativo alla Organizzazione dei database</param>
    ''' <param name="SIDPostazione">SID Postazione di cui cercare l'icona</param>
    Public Function CercaPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Integer
        ' The result is an image index chosen by database version: before 3.5.0 from the
        ' Contenitore flag, otherwise from the workstation-type icon. When no row exists, the
        ' plain workstation icon is used; when the connection or query fails, the
        ' forbidden-workstation icon is used.
        Dim ConnessioneDataBase As SqlConnection
        Dim ComandoDataBase As SqlCommand
        Dim IndiceImmagine As Integer
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Esito As String = ""
        Dim VersioneDatabase As New Version
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut)
        Dim SIDTipoPostazione As Guid = GUID_NULLO

        ' The version is read through a separate call before this method opens its own connection,
        ' so it does not depend on the Open below succeeding.
        VersioneDatabase = SP.VersioneRidottaDatabase(NomeServer, NomeDataBase)

        ConnessioneDataBase = New SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDataBase.Open()
        Catch ex As System.Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then

            ' System.Version compares component by component. For example, 3.4.9 takes this branch
            ' and 3.5.0 takes the other. A version with no build part, such as 3.5, has Build = -1
            ' and therefore also compares below 3.5.0.
            If VersioneDatabase < New Version(3, 5, 0) Then
                Esito = "Select DescrizionePostazione, Contenitore"
                Esito = Esito + " from Postazioni"
                Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Esito = Esito + "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                ComandoDataBase = New SqlCommand(Esito, ConnessioneDataBase)
                Try
                    DataReader = ComandoDataBase.ExecuteReader()
                Catch ex As System.Exception
                    Esito = ex.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            ' The description is stored in the shared field only when a row
                            ' exists. Callers read StringaPostazioneCorrente after this call to
                            ' get the text matching the returned index.
                            StringaPostazioneCorrente = Trim(.GetString(0))
                            ' Column 1 here is the Boolean Contenitore. True selects the
                            ' container-workstation icon and False the ordinary one, the same rule
                            ' CodiceIconaDinamicaPerSIDPostazione301 applies.
                            If .GetBoolean(1) Then
                                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_CONTENITORE)
                            Else
                                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                            End If
                        Else
                            'Immagine Postazione Per Forzare Visualizzazione TopGrid
                            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                        End If
                        .Close()
                    End With
                Else
                    'Immagine Postazione vietata Per Forzare Visualizzazione TopGrid
                    IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                End If
            Else
                ' From 3.5.0 on, the row carries SIDTipoPostazione instead of Contenitore, and the
                ' icon is resolved per workstation type.
                Esito = "Select DescrizionePostazione, SIDTipoPostazione"
                Esito = Esito + " from Postazioni"
                Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Esito = Esito + "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

                ComandoDataBase = New SqlCommand(Esito, ConnessioneDataBase)
                Try
                    DataReader = ComandoDataBase.ExecuteReader()
                Catch ex As System.Exception
                    Esito = ex.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            StringaPostazioneCorrente = (.GetString(0)).Trim
                            ' GetGuid throws if SIDTipoPostazione is NULL. This line sits outside
                            ' any Try, so that exception reaches the caller.
                            SIDTipoPostazione = .GetGuid(1)

                            ' This call may open a second connection and add a new "TP" image to
                            ' the list while this reader and connection are still open.
                            IndiceImmagine = CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, SIDOrganizzazione, SIDTipoPostazione)
                        Else
                            'Immagine Postazione Per Forzare Visualizzazione TopGrid
                            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                        End If
                        .Close()
                    End With
                Else
                    'Immagine Postazione vietata Per Forzare Visualizzazione TopGrid
                    IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                End If

            End If
            ' Closed only on the branch where Open succeeded, whichever version path ran.
            ConnessioneDataBase.Close()
        Else
            'Immagine Postazione vietata Per Forzare Visualizzazione TopGrid
            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
        End If
        ' The result can be -1 if the chosen key is absent from ImageListDinamica, because
        ' IndexOfKey returns -1 for a missing key.
        CercaPostazione = IndiceImmagine

    End Function

    ''' <summary>
    ''' Dispatches on the database version passed in by the caller; this function does not read it
    ''' itself. Before 3.0.1 it uses no database access; before 3.5.0 it uses the Contenitore-based
    ''' lookup; from 3.5.0 on, the per-type lookup.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDPostazione(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal VersioneDatabase As Version, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Integer
        Dim IndiceImmagine As Integer = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
        ' The Case clauses are tested in order, so the first match wins. For example, 3.0.0
        ' matches the first clause, 3.2.0 fails the first and matches the second, and 3.5.0 or 4.0
        ' reach Case Else.
        Select Case VersioneDatabase
            Case Is < New Version(3, 0, 1)
                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
            Case Is < New Version(3, 5, 0)
                IndiceImmagine = CodiceIconaDinamicaPerSIDPostazione301(NomeServer, NomeDatabase, SIDOrganizzazione, SIDPostazione)
            Case Else
                IndiceImmagine = CodiceIconaDinamicaPerSIDPostazione350(NomeServer, NomeDatabase, SIDOrganizzazione, SIDPostazione)
        End Select
        Return IndiceImmagine
    End Function

    ''' <summary>
    ''' Returns the container or ordinary workstation icon from the Contenitore flag of one
    ''' workstation. A failed open or query gives the forbidden-workstation icon instead.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDPostazione301(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Integer
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Esito As String = ""
        Dim VisualizzaPCarrozzina As Boolean
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)

        ConnessioneDatabase = New SqlConnection(SP.StringaConnessione(Server, DataBase))
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then
            Esito = "Select Contenitore"
            Esito = Esito + " from Postazioni"
            Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Esito = Esito + "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

            ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
            Try
                DataReader = ComandoDatabase.ExecuteReader()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try
            If Errore = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        ' If no row matches, VisualizzaPCarrozzina keeps its default False. A
                        ' missing workstation therefore gets the ordinary icon rather than the
                        ' forbidden one.
                        VisualizzaPCarrozzina = .GetBoolean(0)
                    End If
                    .Close()
                End With
                If VisualizzaPCarrozzina = False Then
                    CodiceIconaDinamicaPerSIDPostazione301 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                Else
                    CodiceIconaDinamicaPerSIDPostazione301 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_CONTENITORE)
                End If
            Else
                ' This is the query-failure path. The connection did open, so it is still closed
                ' below.
                CodiceIconaDinamicaPerSIDPostazione301 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
            End If
            ConnessioneDatabase.Close()
        Else
            ' This is the open-failure path. Nothing was opened, so there is nothing to close.
            CodiceIconaDinamicaPerSIDPostazione301 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
        End If
    End Function

    ''' <summary>
    ''' A partire dalla versione 3.5, L'ImageListDinamica memorizza anche le immagini associate ai vari tipi di
    ''' postazione. Non esiste un SID globale per individuare l'icona associata. La chiave di ricerca è quindi
    ''' la concatenazione dei guid di Organizzazione e TipoPostazione.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDPostazione350(ByVal Server As String, ByVal DataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDPostazione As Guid) As Integer
        ' Resolves the workstation to its type with one query, then reuses the same connection for
        ' a second query that loads the type's icon only on a cache miss. Its cache key and
        ' fallbacks mirror CodiceIconaDinamicaPerSIDTipoPostazione, except that a failed open
        ' gives the forbidden-workstation icon.
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim Esito As String = ""
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SIDTipoPostazione As Guid
        Dim SIDEsistente As String = ""


        ConnessioneDatabase = New SqlConnection(SP.StringaConnessione(Server, DataBase))
        Try
            ConnessioneDatabase.Open()
        Catch ex As Exception
            Errore = True
            Esito = ex.Message
        End Try

        If Errore = False Then
            Esito = "Select SIDTipoPostazione"
            Esito = Esito + " from Postazioni"
            Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Esito = Esito + "   and SIDPostazione = '" & SIDPostazione.ToString & "'"

            ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
            Try
                DataReader = ComandoDatabase.ExecuteReader()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try
            If Errore = False Then
                With DataReader
                    If .HasRows Then
                        .Read()
                        ' When no row is found, SIDTipoPostazione keeps its initial value, and the
                        ' key below is still built and looked up with it.
                        SIDTipoPostazione = .GetGuid(0)
                    End If
                    ' The first reader must be closed before the second ExecuteReader on the same
                    ' connection, because by default a connection allows only one open reader at a
                    ' time.
                    .Close()
                End With
                ' The key is the organization Guid string, the literal "TP", then the type Guid
                ' string, so two organizations with the same type Guid get separate entries.
                SIDEsistente = SIDOrganizzazione.ToString + "TP" + SIDTipoPostazione.ToString
                ' Images.Item with a string key returns Nothing when no entry has that key, which
                ' is the cache-miss test. On a hit, no second query runs.
                If ImageListDinamica.Images.Item(SIDEsistente) Is Nothing Then
                    Esito = "Select TipoIcona"
                    Esito = Esito + " from TipiPostazione"
                    Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Esito = Esito + "   and SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"

                    ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
                    Try
                        DataReader = ComandoDatabase.ExecuteReader()
                    Catch ex As System.Exception
                        Esito = ex.Message
                        Errore = True
                    End Try
                    If Errore = False Then
                        With DataReader
                            If .HasRows Then
                                .Read()
                                Try
                                    GruppoDiByte = .GetValue(0)
                                    MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                                    ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                                Catch ex As System.Exception
                                    Errore = True
                                    Esito = ex.Message
                                End Try
                                If Errore = False Then
                                    ' The decoded image is added under the same key that was
                                    ' checked above, so the next call for this organization and
                                    ' type takes the cached branch.
                                    ImageListIconeDinamiche_internal.Images.Add(SIDEsistente, ImmaginePCarrozzina)
                                    ' Add appends at the end of the collection, so Count - 1 is
                                    ' the new entry's position. For example, a list of 12 images
                                    ' becomes 13 and this returns 12.
                                    CodiceIconaDinamicaPerSIDPostazione350 = ImageListIconeDinamiche_internal.Images.Count - 1
                                Else
                                    CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                                End If
                            Else
                                'Immagine Postazione
                                CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                            End If
                            .Close()
                        End With
                    Else
                        'Immagine Postazione vietata
                        CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                    End If
                Else
                    ' On a cache hit, the index is the current position of the existing key. No
                    ' database read is made for the icon.
                    CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(SIDEsistente)
                End If
            Else
                CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
            End If
            ConnessioneDatabase.Close()
        Else
            'Immagine Postazione vietata
            CodiceIconaDinamicaPerSIDPostazione350 = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
        End If
    End Function

    ''' <summary>
    ''' Returns the icon index for one workstation type. It checks the "TP" cache key first and
    ''' opens a connection only on a miss, then decodes and adds the icon. Unlike
    ''' CodiceIconaDinamicaPerSIDPostazione350, a failed Open here returns the unknown-forbidden
    ''' icon, not the forbidden-workstation one.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDTipoPostazione(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoPostazione As Guid) As Integer
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim IndiceImmagine As Integer
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Esito As String = ""
        Dim StringaConnessione As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim SIDEsistente As String = ""
        'CREAZIONE IMMAGINE ASSOCIATA 
        SIDEsistente = SIDOrganizzazione.ToString + "TP" + SIDTipoPostazione.ToString
        ' The cache is checked before any connection is built, so repeated calls for a cached type
        ' cost no database round trip.
        If ImageListDinamica.Images.Item(SIDEsistente) Is Nothing Then

            StringaConnessione = SP.StringaConnessione(NomeServer, NomeDataBase)
            ConnessioneDatabase = New SqlConnection(StringaConnessione)
            Try
                ConnessioneDatabase.Open()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try

            If Errore = False Then
                Esito = "Select TipoIcona"
                Esito = Esito + " from TipiPostazione"
                Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Esito = Esito + "   and SIDTipoPostazione = '" & SIDTipoPostazione.ToString & "'"

                ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
                Try
                    DataReader = ComandoDatabase.ExecuteReader()
                Catch ex As System.Exception
                    Esito = ex.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DataReader
                        ' If the type row is missing, the plain workstation icon is returned and
                        ' nothing is added. The next call will therefore query again.
                        If .HasRows Then
                            .Read()
                            Try
                                GruppoDiByte = .GetValue(0)
                                MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                                ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                            Catch ex As System.Exception
                                Errore = True
                                Esito = ex.message
                            End Try
                            If Errore = False Then
                                ' A successful decode is stored under SIDEsistente, so later
                                ' ModificaIcona-style replacements and lookups by the same key
                                ' find this entry.
                                ImageListIconeDinamiche_internal.Images.Add(SIDEsistente, ImmaginePCarrozzina)

                                IndiceImmagine = ImageListIconeDinamiche_internal.Images.Count - 1
                            Else
                                'Immagine Posto Vietato
                                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                            End If
                        Else
                            'Immagine Postazione Per Forzare Visualizzazione TopGrid
                            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                        End If
                        .Close()
                    End With
                Else
                    'Immagine Postazione vietata Per Forzare Visualizzazione TopGrid
                    IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                End If
                ConnessioneDatabase.Close()
            Else
                'Immagine Icona Ignoto vietato
                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

        Else
            ' A key present in the list returns its index directly. Image data changed in the
            ' database is not re-read unless a ModificaIcona* sub overwrites the slot.
            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(SIDEsistente)

        End If

        CodiceIconaDinamicaPerSIDTipoPostazione = IndiceImmagine
    End Function


    ''' <summary>
    ''' Same cache-then-query flow for call types, using the key tag "TC" and table TipiChiamata.
    ''' The fallbacks for a missing row and for failed queries reuse the workstation icons; a failed
    ''' Open gives the unknown-forbidden icon.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDTipoChiamata(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoChiamata As Guid) As Integer
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim IndiceImmagine As Integer
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Esito As String = ""
        Dim StringaConnessione As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim SIDEsistente As String = ""
        'CREAZIONE IMMAGINE ASSOCIATA 
        SIDEsistente = SIDOrganizzazione.ToString + "TC" + SIDTipoChiamata.ToString
        ' Because the tag differs ("TC" versus "TP" or "TH"), call-type, workstation-type and
        ' hardware-type entries with equal Guids never share a cache key.
        If ImageListDinamica.Images.Item(SIDEsistente) Is Nothing Then

            StringaConnessione = SP.StringaConnessione(NomeServer, NomeDataBase)
            ConnessioneDatabase = New SqlConnection(StringaConnessione)
            Try
                ConnessioneDatabase.Open()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try

            If Errore = False Then
                Esito = "Select TipoIcona"
                Esito = Esito + " from TipiChiamata"
                Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Esito = Esito + "   and SIDTipoChiamata = '" & SIDTipoChiamata.ToString & "'"

                ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
                Try
                    DataReader = ComandoDatabase.ExecuteReader()
                Catch ex As System.Exception
                    Esito = ex.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            Try
                                GruppoDiByte = .GetValue(0)
                                MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                                ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                            Catch ex As System.Exception
                                Errore = True
                                Esito = ex.Message
                            End Try
                            If Errore = False Then
                                ImageListIconeDinamiche_internal.Images.Add(SIDEsistente, ImmaginePCarrozzina)

                                ' As in the other functions, the returned index is the last slot
                                ' of ImageListIconeDinamiche_internal right after Add.
                                IndiceImmagine = ImageListIconeDinamiche_internal.Images.Count - 1
                            Else
                                'Immagine Posto Vietato
                                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                            End If
                        Else
                            'Immagine Postazione Per Forzare Visualizzazione TopGrid
                            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE)
                        End If
                        .Close()
                    End With
                Else
                    'Immagine Postazione vietata Per Forzare Visualizzazione TopGrid
                    IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_POSTAZIONE_VIETATA)
                End If
                ConnessioneDatabase.Close()
            Else
                'Immagine Icona Ignoto vietato
                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

        Else
            ' Cache hit: no connection is created for this call.
            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(SIDEsistente)

        End If

        ' ModificaIconaTipoChiamata uses this value as the slot to overwrite. When the key is
        ' missing, this function has already added the image and returns its new position.
        CodiceIconaDinamicaPerSIDTipoChiamata = IndiceImmagine
    End Function

    ''' <summary>
    ''' Same cache-then-query flow for hardware types, using the key tag "TH" and table
    ''' TipiHardware. Every fallback here uses the unknown icons: the plain unknown icon for a
    ''' missing row, and the unknown-forbidden icon for decode, query or open failures.
    ''' </summary>
    Public Function CodiceIconaDinamicaPerSIDTipoHardware(ByVal NomeServer As String, ByVal NomeDataBase As String, ByVal SIDOrganizzazione As Guid, ByVal SIDTipoHardware As Guid) As Integer
        Dim ConnessioneDatabase As SqlConnection
        Dim ComandoDatabase As SqlCommand
        Dim IndiceImmagine As Integer
        Dim DataReader As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Esito As String = ""
        Dim StringaConnessione As String
        Dim GruppoDiByte() As Byte
        Dim MemoryStream As New System.IO.MemoryStream()
        Dim ImmaginePCarrozzina As Image = Nothing
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut)
        Dim SIDEsistente As String = ""
        'CREAZIONE IMMAGINE ASSOCIATA 
        SIDEsistente = SIDOrganizzazione.ToString + "TH" + SIDTipoHardware.ToString
        If ImageListDinamica.Images.Item(SIDEsistente) Is Nothing Then

            StringaConnessione = SP.StringaConnessione(NomeServer, NomeDataBase)
            ConnessioneDatabase = New SqlConnection(StringaConnessione)
            Try
                ConnessioneDatabase.Open()
            Catch ex As System.Exception
                Esito = ex.Message
                Errore = True
            End Try

            If Errore = False Then
                Esito = "Select TipoIcona"
                Esito = Esito + " from TipiHardware"
                Esito = Esito + " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Esito = Esito + "   and SIDTipoHardware = '" & SIDTipoHardware.ToString & "'"

                ComandoDatabase = New SqlCommand(Esito, ConnessioneDatabase)
                Try
                    DataReader = ComandoDatabase.ExecuteReader()
                Catch ex As System.Exception
                    Esito = ex.Message
                    Errore = True
                End Try
                If Errore = False Then
                    With DataReader
                        If .HasRows Then
                            .Read()
                            Try
                                GruppoDiByte = .GetValue(0)
                                MemoryStream.Write(GruppoDiByte, 0, GruppoDiByte.Length)
                                ImmaginePCarrozzina = Image.FromStream(MemoryStream)
                            Catch ex As System.Exception
                                Errore = True
                                Esito = ex.Message
                            End Try
                            If Errore = False Then
                                ' The new entry is keyed like the cache check, so
                                ' ModificaIconaHardware, which asks this function for the slot,
                                ' replaces this same entry.
                                ImageListIconeDinamiche_internal.Images.Add(SIDEsistente, ImmaginePCarrozzina)

                                IndiceImmagine = ImageListIconeDinamiche_internal.Images.Count - 1
                            Else
                                'Immagine Icona Ignoto vietato
                                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
                            End If
                        Else
                            'Immagine Icona Ignoto Per Forzare Visualizzazione TopGrid
                            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO)
                        End If
                        .Close()
                    End With
                Else
                    'Immagine Icona Ignoto vietato Per Forzare Visualizzazione TopGrid
                    IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
                ConnessioneDatabase.Close()
            Else
                'Immagine Icona Ignoto vietato
                IndiceImmagine = ImageListDinamica.Images.IndexOfKey(IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

        Else
            ' On a cache hit, the index is whatever position the key currently holds in
            ' ImageListDinamica.
            IndiceImmagine = ImageListDinamica.Images.IndexOfKey(SIDEsistente)

        End If

        ' This value is both the result and the slot that ModificaIconaHardware overwrites.
        CodiceIconaDinamicaPerSIDTipoHardware = IndiceImmagine
    End Function

End Class
