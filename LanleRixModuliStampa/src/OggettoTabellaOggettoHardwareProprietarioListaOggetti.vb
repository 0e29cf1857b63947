' Shows, inside a print form, a one-column table listing the hardware rows linked to one
' organization and workstation, each with a dynamic icon and an extended description.
' InizializzaOggetto runs once, copies the class's fixed settings into the base-class state and
' calls DisegnaTabella to build a placeholder grid. NumeroPagineRichieste counts the matching
' Hardware rows and turns the count into a page count using RigheElemento. GeneraValoreAutomatico
' reads an ordered list and writes the slice for the requested page into the grid. Both methods
' branch on CompatibilitàConModulo, which uses the module type and database version stored at
' initialization.
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class OggettoTabellaOggettoHardwareProprietarioListaOggetti
    Inherits OggettoTabella

    ''' <summary>
    ''' Placeholder name shown in the first cell at design time: the prefix and the upper-cased
    ''' resource text, wrapped in square brackets.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_HOO & ": " & My.Resources.Lista_oggetti.ToUpper & "]"

    ''' <summary>
    ''' These instance fields act as this class's fixed settings; InizializzaOggetto copies them
    ''' into the base-class state.
    ''' </summary>
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_VIRTUALE_TABELLA_OGGETTO_HARDWARE_PROPRIETARIO
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    ''' <summary>
    ''' Vertical resizing is off and locked; horizontal resizing is on by default and not locked.
    ''' </summary>
    Dim RESIZABLE_NS_DEFAULT As Boolean = False
    Dim RESIZABLE_NS_LOCK As Boolean = True
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        ' The flag is set before any other step, so a second call does nothing, even one with
        ' another module type or database version.
        If Not SwControlloInizializzato_internal Then

            SwControlloInizializzato_internal = True

            VersioneDatabase_internal = VersioneDatabase
            FontStringaFormato_internal = FontFormatString
            TipoModuloCorrente_internal = ModuloCorrente

            NomeElemento_internal = NOME_ELEMENTO

            'Set new-Property values
            TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE
            TipoElemento_internal = TIPO_ELEMENTO
            ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            FontHasFormat_internal = HAS_FORMAT

            'Confgurazione resizable
            SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            SwResizableNSLock_internal = RESIZABLE_NS_LOCK
            SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' RigheElemento must be set before DisegnaTabella, and the page arithmetic later falls
            ' back to 1 if it is below 1.
            RigheElemento = 1

            DisegnaTabella()

        End If

    End Sub

    ''' <summary>
    ''' Compatible only with the two hardware-object module types. With those types, a database
    ''' below 3.0.2 gives compatible-but-not-yet-supported; 3.0.2 or later gives compatible. Every
    ''' other module type stays not compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

        Get

            Dim Compatibilità_temp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                ' Version comparison is component by component, so 3.0.1 is below 3.0.2, while
                ' 3.0.2 and 3.1 are not.
                If VersioneDatabase_internal < New Version(3, 0, 2) Then

                    Compatibilità_temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO

                Else

                    Compatibilità_temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

                End If

            End If

            Return Compatibilità_temp

        End Get

    End Property

    Friend Sub DisegnaTabella()

        ' Columns and rows are rebuilt from scratch, so calling this again leaves no cells from an
        ' earlier layout.
        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()

        Dim i As Integer

        For i = 1 To ColonneElemento

            Dim nuovaColonna As New LanleRix.ImageControls.DataGridViewImageAndTextColumnModuloStampa
            GrigliaDati.Columns.Add(nuovaColonna)

        Next
        For i = 1 To RigheElementoInterno_internal

            GrigliaDati.Rows.Add()

        Next

        If RigheElementoInterno_internal > 0 Then

            ' Only the first cell gets the placeholder text, through ValorizzaCella with the
            ' current compatibility, and the unknown icon; any other rows stay blank.
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = ValorizzaCella(NomeElemento_internal, Me.CompatibilitàConModulo)
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO)

        End If

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0
        ' The control takes the grid's width, and its height is row template height times row
        ' count. For example, 20-pixel rows and one row give 22 with a border and 20 without.
        Me.Width = GrigliaDati.Width
        If SwBorder_internal = True Then
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        ' The flag is cleared before ImpostaAmpiezzaColonne because that method does nothing while
        ' it is set.
        SwControlloDaInizializzare_internal = False
        ImpostaAmpiezzaColonne()

    End Sub
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Int32

        ' The argument must be an OggettoElencoOggettiInPostazione; the CType below throws
        ' InvalidCastException for any other type.
        Dim ListaOggettiCorrente As OggettoElencoOggettiInPostazione
        Dim NumeroPagineInterno As Int16
        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim reader As SqlDataReader = Nothing

        'Controllo validità oggetto
        ListaOggettiCorrente = CType(Oggetto, OggettoElencoOggettiInPostazione)

        Dim erroreAccessoDati As Boolean
        Dim testoQuery As String
        ' The SP helper takes the list object's connection timeout and builds the connection
        ' string from its server and database names.
        Dim SPCorrente As New SP(ListaOggettiCorrente.ConnectionTimeOut)

        ' The enum value is converted to Boolean. Any nonzero value gives one page without
        ' querying; only a zero value runs the count below.
        If Me.CompatibilitàConModulo Then

            NumeroPagineInterno = 1

        Else

            connessione = New SqlConnection(SPCorrente.StringaConnessione(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase))

            Try
                connessione.Open()
            Catch ex As Exception
                ' A failed open is not rethrown. The flag routes the method to a page count of 1,
                ' and the exception message is not used.
                erroreAccessoDati = True
                Dim messaggioErrore As String = ex.Message

            End Try
            If erroreAccessoDati = False Then

                ' Counts every Hardware row for the organization and workstation, without the
                ' joins the listing query applies. Both GUIDs are passed in their string form.
                testoQuery = "Select count(*)"
                testoQuery += " from Hardware"
                testoQuery += " where SIDOrganizzazione = @SIDOrganizzazione"
                testoQuery += "   and SIDPostazione = @SIDPostazione"
                comando = New SqlCommand(testoQuery, connessione)
                comando.Parameters.AddWithValue("@SIDOrganizzazione", ListaOggettiCorrente.SIDOrganizzazione.ToString)
                comando.Parameters.AddWithValue("@SIDPostazione", ListaOggettiCorrente.SIDPostazione.ToString)

                Try

                    reader = comando.ExecuteReader

                Catch ex As Exception

                    erroreAccessoDati = True
                    Dim messaggioErrore As String = ex.Message

                End Try

                If erroreAccessoDati = False Then

                    With reader

                        If .HasRows() Then

                            Do While .Read

                                NumeroPagineInterno = .GetInt32(0)
                                ' A count of zero is raised to 1, so an empty list still takes one
                                ' page.
                                If NumeroPagineInterno < 1 Then NumeroPagineInterno = 1

                            Loop

                            .Close()

                        Else

                            NumeroPagineInterno = 1

                        End If

                        .Close()

                    End With

                Else

                    NumeroPagineInterno = 1

                End If

                connessione.Close()

            Else

                NumeroPagineInterno = 1

            End If

            ' Keeps the divisor at 1 or more before the division below.
            If RigheElemento < 1 Then RigheElemento = 1

            ' Rounds up. For example, 7 items at 3 per page: Int(7/3)=2 and 2*3 is not 7, so 2+1 =
            ' 3 pages. For 6 items, 6/3 = 2 exactly.
            If Int(NumeroPagineInterno / RigheElemento) * RigheElemento = NumeroPagineInterno Then

                NumeroPagineInterno = NumeroPagineInterno / RigheElemento

            Else

                NumeroPagineInterno = Int(NumeroPagineInterno / RigheElemento) + 1

            End If

        End If

        Return NumeroPagineInterno

    End Function

    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        'Versioni modulo supportate
        If Me.CompatibilitàConModulo Then

            ' Taken when the compatibility value converts to True (nonzero). Every path in this
            ' method returns False.
            Return GeneraValoreAutomaticoNonCompatibile()

        Else

            Dim VersioneDatabaseNecessaria As Version = VersioneDatabase_internal

            ' Runs the database listing only when the compatibility value is zero.
            Return GeneraValoreAutomatico302(Oggetto)

        End If

    End Function

    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean

        Dim i As Integer

        ' Rebuilds the grid with RigheElementoInterno_internal rows. Each row gets the same
        ' not-compatible picture and compact compatibility text.
        GrigliaDati.Rows.Clear()

        For i = 0 To RigheElementoInterno_internal - 1

            GrigliaDati.Rows.Add()
            CellaImmagineTabella = GrigliaDati.Rows(i).Cells(0)
            CellaImmagineTabella.Immagine = PictureBoxNonCompatibile.Image
            CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(CompatibilitàConModulo)

        Next

        Return False

    End Function

    ''' <summary>
    ''' Fills the grid rows with the hardware of the requested page. If opening the connection or
    ''' running the query fails, it writes an access-denied message into the first row.
    ''' </summary>
    Private Function GeneraValoreAutomatico302(ByRef Oggetto As Object) As Boolean

        Dim ListaOggettiCorrente As OggettoElencoOggettiInPostazione
        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim reader As SqlDataReader = Nothing

        'Controllo validità oggetto
        ListaOggettiCorrente = CType(Oggetto, OggettoElencoOggettiInPostazione)

        Dim erroreAccessoDati As Boolean
        Dim testoQuery As String
        Dim IndiceCorrenteGenerica As Integer
        Dim SPCorrente As New SP(ListaOggettiCorrente.ConnectionTimeOut)

        ' Opened here, and closed only on the path where the open succeeded.
        connessione = New SqlConnection(SPCorrente.StringaConnessione(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase))

        Try
            connessione.Open()
        Catch ex As Exception
            erroreAccessoDati = True
            Dim messaggioErrore As String = ex.Message

        End Try

        ' Rows are rebuilt even when the connection or the query failed, so the access-denied
        ' message below has a row to go into.
        GrigliaDati.Rows.Clear()

        For IndiceCorrenteGenerica = 1 To RigheElementoInterno_internal

            GrigliaDati.Rows.Add()

        Next

        If erroreAccessoDati = False Then

            ' Inner joins keep only hardware whose type, manufacturer and model rows exist under
            ' the same organization. Ordering by their descriptions fixes which items fall on
            ' which page.
            testoQuery = "Select Hardware.SIDHardware"
            testoQuery += " from Hardware"
            testoQuery += " inner join TipiHardware"
            testoQuery += "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            testoQuery += "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            testoQuery += " inner join ProduttoriHardware"
            testoQuery += "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            testoQuery += "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            testoQuery += "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            testoQuery += " inner join ModelliHardware"
            testoQuery += "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            testoQuery += "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            testoQuery += "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            testoQuery += "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            testoQuery += " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            testoQuery += "   and Hardware.SIDPostazione = @SIDPostazione"
            testoQuery += " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"
            comando = New SqlCommand(testoQuery, connessione)
            comando.Parameters.AddWithValue("@SIDOrganizzazione", ListaOggettiCorrente.SIDOrganizzazione.ToString)
            comando.Parameters.AddWithValue("@SIDPostazione", ListaOggettiCorrente.SIDPostazione.ToString)

            Try

                reader = comando.ExecuteReader

            Catch ex As Exception

                erroreAccessoDati = True
                Dim messaggioErrore As String = ex.Message

            End Try

            ' Reset after the row-building loop reused this variable. From here it is the position
            ' of each reader row in the full ordered list.
            IndiceCorrenteGenerica = 0

            If Not erroreAccessoDati Then

                With reader

                    If .HasRows() Then

                        Do While .Read

                            ' Keeps only reader rows of the requested page that fit in the grid.
                            ' For example, page 2 with RigheElemento 3 accepts list positions 3, 4
                            ' and 5, but only while the offset stays below Rows.Count.
                            If IndiceCorrenteGenerica >= (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento AndAlso IndiceCorrenteGenerica - (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento < GrigliaDati.Rows.Count Then

                                'Descrizione Hardware
                                Dim SIDHardwareCorrente As Guid
                                SIDHardwareCorrente = .GetGuid(0)

                                ' Moves the list position to a grid row index: position 4 on page
                                ' 2 with 3 rows per page goes to row 1.
                                CellaImmagineTabella = GrigliaDati.Rows(IndiceCorrenteGenerica - (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento).Cells(0)
                                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.CodiceIconaDinamicaPerSIDHardware(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase, ListaOggettiCorrente.SIDOrganizzazione, SIDHardwareCorrente))
                                ' The GUID text is only provisional; both branches below replace
                                ' it.
                                CellaImmagineTabella.Testo = SIDHardwareCorrente.ToString

                                'aggiorno la variabile condivisa StringaHardwareCorrente per il testo esteso
                                If Icone_global.GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(ListaOggettiCorrente.NomeServer,
                                                                                                                       ListaOggettiCorrente.NomeDataBase,
                                                                                                                       ListaOggettiCorrente.SIDOrganizzazione,
                                                                                                                       SIDHardwareCorrente) = True Then

                                    ' The extended text is read from shared state on Icone_global
                                    ' right after the call that filled it, before the next row's
                                    ' call runs.
                                    CellaImmagineTabella.Testo = Icone_global.StringaHardwareCorrente

                                Else

                                    'descrizione generica in caso di mappatura non possibile
                                    CellaImmagineTabella.Testo = SIDHardwareCorrente.ToString

                                End If

                            End If

                            ' Counts every row read, including rows outside the page, so the
                            ' window test stays aligned with list positions.
                            IndiceCorrenteGenerica += 1

                        Loop

                        .Close()

                    End If

                    .Close()

                End With

            Else

                ' The query failed after the connection opened. The index was just reset to 0, so
                ' the message lands in the first row.
                CellaImmagineTabella = GrigliaDati.Rows(IndiceCorrenteGenerica).Cells(0)
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If

            ' Reached both when the query ran and when it failed, so the opened connection is
            ' closed on both paths.
            connessione.Close()

        Else

            ' The grid was rebuilt empty above, so the message goes into the first row and no row
            ' of a previous page stays.
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

        End If

        Return False

    End Function

    ''' <summary>
    ''' Stretches the single column to the control's full width, but only after DisegnaTabella has
    ''' cleared the pending-initialization flag.
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()

        If Not SwControlloDaInizializzare_internal Then

            GrigliaDati.Columns.Item(0).Width = Me.Width

        End If

    End Sub

    ''' <summary>
    ''' Fixed at one column; DisegnaTabella creates that many columns, and ImpostaAmpiezzaColonne
    ''' addresses only Columns(0).
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            Return 1
        End Get
    End Property

End Class
