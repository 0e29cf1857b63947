' Shows, inside a workstation or hardware print form, a one-column table listing the hardware rows
' linked to one organization and workstation, each with a dynamic icon and an extended
' description. InizializzaOggetto runs once, stores the module type and settings, and builds a
' placeholder grid through DisegnaTabella. NumeroPagineRichieste derives the page count from a
' count query and RigheElemento. GeneraValoreAutomatico fills the grid with the requested page of
' an ordered listing. CompatibilitàConModulo depends only on the module type stored at
' initialization and decides which path both methods take.
Imports LanleRix.ImageControls
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Public Class OggettoTabellaPostazioneListaOggetti
    Inherits OggettoTabella

    ''' <summary>
    ''' Placeholder name for the design-time cell: the workstation prefix and the upper-cased
    ''' resource text, wrapped in square brackets.
    ''' </summary>
    Dim NOME_ELEMENTO As String = "[" & PREFISSO_WS & ": " & My.Resources.Lista_oggetti.ToUpper & "]"

    ''' <summary>
    ''' Fixed settings held as instance fields and copied into the base-class state by
    ''' InizializzaOggetto.
    ''' </summary>
    Dim TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Dim TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.OGGETTO_VIRTUALE_TABELLA_POSTAZIONE
    Dim CONTROLLO_AUTOMATICO As Boolean = True
    Dim HAS_FORMAT As Boolean = False
    Dim TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_POSTAZIONE

    ''' <summary>
    ''' The height cannot be resized and is locked; the width is resizable by default and not
    ''' locked.
    ''' </summary>
    Dim RESIZABLE_NS_DEFAULT As Boolean = False
    Dim RESIZABLE_NS_LOCK As Boolean = True
    Dim RESIZABLE_WE_DEFAULT As Boolean = True
    Dim RESIZABLE_WE_LOCK As Boolean = False

    Public Overrides Sub InizializzaOggetto(VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)

        ' The guard flag is set first, so later calls leave the stored version, module type and
        ' grid untouched.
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

            ' Set before DisegnaTabella; the paging arithmetic treats values below 1 as 1.
            RigheElemento = 1

            DisegnaTabella()

        End If

    End Sub

    ''' <summary>
    ''' Compatible with the ticket and standard modules for both workstations and hardware objects,
    ''' whatever the database version. Any other module type is not compatible.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa

        Get

            Dim Compatibilità_temp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE Or
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_POSTAZIONE Or
               TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                Compatibilità_temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If

            Return Compatibilità_temp

        End Get

    End Property

    Friend Sub DisegnaTabella()

        ' Clearing both collections first means repeated calls rebuild the grid instead of adding
        ' to it.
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

            ' The first cell gets the placeholder name, formatted by ValorizzaCella with the
            ' current compatibility, and the unknown icon.
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = ValorizzaCella(NomeElemento_internal, Me.CompatibilitàConModulo)
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO)

        End If

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0
        ' The height follows the row count. For example, one row of 20 pixels gives 22 with a
        ' border (2 extra pixels) and 20 without.
        Me.Width = GrigliaDati.Width
        If SwBorder_internal = True Then
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count + 2
        Else
            Me.Height = GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count
        End If

        ' ImpostaAmpiezzaColonne skips its work while this flag is set, so the flag must be
        ' cleared before that call.
        SwControlloDaInizializzare_internal = False
        ImpostaAmpiezzaColonne()

    End Sub
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Int32

        ' The argument must be an OggettoElencoOggettiInPostazione; CType throws
        ' InvalidCastException otherwise.
        Dim ListaOggettiCorrente As OggettoElencoOggettiInPostazione
        Dim NumeroPagineInterno As Int16
        Dim connessione As SqlConnection
        Dim comando As SqlCommand
        Dim reader As SqlDataReader = Nothing

        'Controllo validità oggetto
        ListaOggettiCorrente = CType(Oggetto, OggettoElencoOggettiInPostazione)

        Dim erroreAccessoDati As Boolean
        Dim testoQuery As String
        ' Built with the list object's timeout; its StringaConnessione combines the server and
        ' database names below.
        Dim SPCorrente As New SP(ListaOggettiCorrente.ConnectionTimeOut)

        ' The compatibility enum is converted to Boolean here. Any nonzero value yields one page
        ' with no database access.
        If Me.CompatibilitàConModulo Then

            NumeroPagineInterno = 1

        Else

            connessione = New SqlConnection(SPCorrente.StringaConnessione(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase))

            Try
                connessione.Open()
            Catch ex As Exception
                ' Connection errors are swallowed. The flag sends the method to a page count of 1,
                ' and the message is not used.
                erroreAccessoDati = True
                Dim messaggioErrore As String = ex.Message

            End Try
            If erroreAccessoDati = False Then

                ' The count covers every Hardware row for the organization and workstation, with
                ' none of the joins used when listing. Both GUIDs are sent as strings.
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
                                ' Zero items are counted as one page, so the element always claims
                                ' at least one page.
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

            ' Prevents a division by zero in the rounding below.
            If RigheElemento < 1 Then RigheElemento = 1

            ' Ceiling division. For example, 10 items at 4 per page: Int(10/4)=2 and 2*4 is not
            ' 10, so 3 pages. For 8 items the result is exactly 2.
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

            ' Reached when the compatibility value is nonzero. All paths of this method return
            ' False.
            Return GeneraValoreAutomaticoNonCompatibile()

        Else

            Dim VersioneDatabaseNecessaria As Version = VersioneDatabase_internal

            ' The listing path runs only when the compatibility value converts to False.
            Return GeneraValoreAutomatico250(Oggetto)

        End If

    End Function

    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean

        Dim i As Integer

        ' Recreates RigheElementoInterno_internal rows, all with the same not-compatible image and
        ' compact compatibility text.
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
    ''' Writes the requested page of hardware into the grid. A failed connection or query leaves an
    ''' access-denied message in the first row instead.
    ''' </summary>
    Private Function GeneraValoreAutomatico250(ByRef Oggetto As Object) As Boolean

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

        ' Closed later only on the branch where the open succeeded.
        connessione = New SqlConnection(SPCorrente.StringaConnessione(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase))

        Try
            connessione.Open()
        Catch ex As Exception
            erroreAccessoDati = True
            Dim messaggioErrore As String = ex.Message

        End Try

        ' Rebuilt before the error checks so the access-denied branches below always have rows
        ' to write into.
        GrigliaDati.Rows.Clear()

        For IndiceCorrenteGenerica = 1 To RigheElementoInterno_internal

            GrigliaDati.Rows.Add()

        Next

        If erroreAccessoDati = False Then

            ' Only hardware with matching type, manufacturer and model rows in the same
            ' organization is listed. Sorting by their descriptions keeps page boundaries stable
            ' between calls.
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

            ' The row-building loop left this variable at its end value; resetting it makes it
            ' count list positions from 0.
            IndiceCorrenteGenerica = 0

            If Not erroreAccessoDati Then

                With reader

                    If .HasRows() Then

                        Do While .Read

                            ' Window test for the page. For example, page 3 with RigheElemento 2
                            ' accepts positions 4 and 5, and then only while the grid row index
                            ' stays below Rows.Count.
                            If IndiceCorrenteGenerica >= (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento AndAlso IndiceCorrenteGenerica - (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento < GrigliaDati.Rows.Count Then

                                'Descrizione Hardware

                                Dim SIDHardwareCorrente As Guid
                                SIDHardwareCorrente = .GetGuid(0)

                                ' The grid row is the list position minus the page start: position
                                ' 5 on page 3 with 2 per page goes to row 1.
                                CellaImmagineTabella = GrigliaDati.Rows(IndiceCorrenteGenerica - (ListaOggettiCorrente.NumeroPagina - 1) * RigheElemento).Cells(0)
                                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.CodiceIconaDinamicaPerSIDHardware(ListaOggettiCorrente.NomeServer, ListaOggettiCorrente.NomeDataBase, ListaOggettiCorrente.SIDOrganizzazione, SIDHardwareCorrente))
                                ' Provisional text, overwritten by either branch below.
                                CellaImmagineTabella.Testo = SIDHardwareCorrente.ToString

                                'aggiorno la variabile condivisa StringaHardwareCorrente per il testo esteso
                                If Icone_global.GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(ListaOggettiCorrente.NomeServer,
                                                                                                                       ListaOggettiCorrente.NomeDataBase,
                                                                                                                       ListaOggettiCorrente.SIDOrganizzazione,
                                                                                                                       SIDHardwareCorrente) = True Then

                                    ' Reads the shared string on Icone_global immediately after
                                    ' the call that set it, so each row gets its own description.
                                    CellaImmagineTabella.Testo = Icone_global.StringaHardwareCorrente

                                Else

                                    'descrizione generica in caso di mappatura non possibile
                                    CellaImmagineTabella.Testo = SIDHardwareCorrente.ToString

                                End If

                            End If

                            ' Advances for every reader row, inside the page or not, keeping
                            ' positions aligned with the ordered list.
                            IndiceCorrenteGenerica += 1

                        Loop

                        .Close()

                    End If

                    .Close()

                End With

            Else

                ' The query failed after the connection opened. The index is 0 here, so the
                ' message goes into the first row.
                CellaImmagineTabella = GrigliaDati.Rows(IndiceCorrenteGenerica).Cells(0)
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

            End If

            ' Closes the opened connection whether or not the query succeeded.
            connessione.Close()

        Else

            ' The grid was rebuilt empty above, so the message goes into the first row and no
            ' row of a previous page stays.
            CellaImmagineTabella = GrigliaDati.Rows(0).Cells(0)
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images.Item(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)

        End If

        Return False

    End Function

    ''' <summary>
    ''' Makes the single column as wide as the control, but only after DisegnaTabella has cleared
    ''' the pending-initialization flag.
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()

        If Not SwControlloDaInizializzare_internal Then

            GrigliaDati.Columns.Item(0).Width = Me.Width

        End If

    End Sub

    ''' <summary>
    ''' One column only, created by DisegnaTabella and sized by ImpostaAmpiezzaColonne through
    ''' Columns(0).
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            Return 1
        End Get
    End Property

End Class
