' Defines a table element that lists the hardware items assigned to one workstation in a single
' image-and-text column, for enterprise-service print modules. InizializzaOggetto copies the class
' constants into the base-class state once and draws a one-column placeholder grid.
' NumeroPagineRichieste counts the workstation's Hardware rows to work out how many pages are
' needed, and GeneraValoreAutomatico fills the grid with the slice of that list for the page in
' NumeroPagina, showing an icon and a description for each item. Both methods first check
' CompatibilitàConModulo. That property reads the module type and database version stored by
' InizializzaOggetto, so InizializzaOggetto has to run first.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliStampa.FunzioniDiStampa
Imports LanleRix.ImageControls

Public Class OggettoTabellaServizioEnterpriseProprietarioListaOggetti
    Inherits OggettoTabella

    ''' <summary>
    ''' Placeholder text for the first cell, built from the enterprise-service prefix and the
    ''' upper-cased resource text.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" & FunzioniDiStampa.PREFISSO_ESO & ": " & My.Resources.Lista_oggetti.ToUpper & "]"
    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA
    Private TIPO_ELEMENTO As TipoElementoModuloStampa = TipoElementoModuloStampa.TabellaListaOggettiServizioEnterpriseProprietario
    Private CONTROLLO_AUTOMATICO As Boolean = True
    Private HAS_FORMAT As Boolean = False
    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_SERVIZIO_ENTERPRISE
    ''' <summary>
    ''' Resize rules copied by InizializzaOggetto: vertical resizing starts off and is locked, while
    ''' horizontal resizing starts on and stays unlocked; the default values also seed the current
    ''' flags.
    ''' </summary>
    Private RESIZABLE_NS_DEFAULT As Boolean = False
    Private RESIZABLE_NS_LOCK As Boolean = True
    Private RESIZABLE_WE_DEFAULT As Boolean = True
    Private RESIZABLE_WE_LOCK As Boolean = False

    Public Sub New()

        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

#Region "Inizializzazione standard"

    ''' <summary>
    ''' Runs its body only once per instance, so the version, module type and font format from the
    ''' first call are kept and later calls change nothing.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ModuloCorrente As TipoModulo, FontFormatString As String)
        If Not (SwControlloInizializzato_internal) Then
            SwControlloInizializzato_internal = True
            Me.VersioneDatabase_internal = VersioneDatabase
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

            ' Starts at one row per page; NumeroPagineRichieste and GeneraValoreAutomatico350 both
            ' use RigheElemento to split the hardware list into pages.
            RigheElemento = 1


            ' Called last because the placeholder text depends on CompatibilitàConModulo, which
            ' reads TipoModuloCorrente_internal and VersioneDatabase_internal set just above.
            DisegnaTabella()

        End If


    End Sub

    ''' <summary>
    ''' Example: a MODULO_STAMPA_SERVIZIO_ENTERPRISE module on database 3.4.2 gives
    ''' ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO, the same module on 3.5.0 gives
    ''' ELEMENTO_COMPATIBILE, and any other module type gives ELEMENTO_NON_COMPATIBILE whatever the
    ''' version. A Version built as 3.5 with no build number compares below 3.5.0.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo As TipoCompatibilitàElementoConModuloDiStampa
        Get
            Dim Temp As TipoCompatibilitàElementoConModuloDiStampa = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE) Or (TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE) Then
                'PER PRIMA COSA VERIFICO E BLOCCO L'USO DI QUESTO ELEMENTO IN ATTESA DI COMPLETARE LA FUNZIONALITA'
                If (VersioneDatabase_internal < New Version(3, 5, 0)) Then
                    Temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE_MA_NON_ANCORA_SUPPORTATO
                Else
                    Temp = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE
                End If
            End If

            Return Temp
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the grid from scratch: it adds ColonneElemento columns and
    ''' RigheElementoInterno_internal rows, writes the placeholder into the first cell, and then
    ''' sizes the control to the grid. Example: with a row template height of 22, one row and a
    ''' border, the height is 22 * 1 + 2 = 24.
    ''' </summary>
    Friend Sub DisegnaTabella()

        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()

        For i = 1 To ColonneElemento
            GrigliaDati.Columns.Add(New DataGridViewImageAndTextColumnModuloStampa)
        Next

        For i = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        ' Guards Rows(0), which would throw on a grid with no rows.
        If RigheElementoInterno_internal > 0 Then
            CellaImmagineTabella = DirectCast(GrigliaDati.Rows(0).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            CellaImmagineTabella.Testo = ValorizzaCella(Me.NomeElemento_internal, CompatibilitàConModulo)
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO)
        End If

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        Me.Width = GrigliaDati.Width

        If SwBorder_internal Then
            Me.Height = (GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count) + 2
        Else
            Me.Height = (GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count)
        End If


        ' Cleared before ImpostaAmpiezzaColonne, because that method only stretches the column to
        ' Me.Width when this flag is False.
        SwControlloDaInizializzare_internal = False
        ImpostaAmpiezzaColonne()

    End Sub

#End Region

#Region "Gestione pagine"

    ''' <summary>
    ''' Returns at least 1: a non-compatible element, a failed connection, a failed query or an
    ''' empty workstation each count as one page. Otherwise it divides the hardware count by the
    ''' rows per page and rounds up.
    ''' </summary>
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer

        Dim Temp As Short
        Dim ElencoOggettiInPostazione As OggettoElencoOggettiInPostazione
        Dim SP As SP
        Dim Conn As SqlConnection
        Dim Com As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim Err As Boolean
        Dim StringaSQL As String

        ' DirectCast throws InvalidCastException when the passed object is not an
        ' OggettoElencoOggettiInPostazione.
        ElencoOggettiInPostazione = DirectCast(Oggetto, OggettoElencoOggettiInPostazione)

        SP = New SP(ElencoOggettiInPostazione.ConnectionTimeOut)

        ' A non-compatible element still needs one page so its marker rows are printed, and it
        ' never touches the database.
        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            Temp = 1
        Else
            Conn = New SqlConnection(SP.StringaConnessione(ElencoOggettiInPostazione.NomeServer, ElencoOggettiInPostazione.NomeDataBase))

            Try
                Conn.Open()
            Catch ex As Exception
                Dim MessaggioErrore As String = ex.Message
                Err = True
            End Try

            If Not (Err) Then
                StringaSQL = "Select count(*)"
                StringaSQL = StringaSQL & " from Hardware"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDPostazione = @SIDPostazione"
                Com = New SqlCommand(StringaSQL, Conn)
                ' Both identifiers are passed as parameters in their string form rather than
                ' concatenated into the SQL text.
                Com.Parameters.AddWithValue("@SIDOrganizzazione", ElencoOggettiInPostazione.SIDOrganizzazione.ToString)
                Com.Parameters.AddWithValue("@SIDPostazione", ElencoOggettiInPostazione.SIDPostazione.ToString)

                Try
                    DR = Com.ExecuteReader()
                Catch ex As Exception
                    Dim MessaggioErrore As String = ex.Message
                    Err = True
                End Try

                If Not (Err) Then
                    With DR
                        ' count(*) without grouping yields exactly one row, so the loop runs once;
                        ' a zero count is raised to 1.
                        If .HasRows Then
                            Do While .Read
                                Temp = CShort(.GetInt32(0))
                                If Temp < 1 Then
                                    Temp = 1
                                End If
                            Loop
                            .Close()
                        Else
                            Temp = 1
                        End If
                        .Close()
                    End With
                Else
                    Temp = 1
                End If

                Conn.Close()

            Else
                Temp = 1
            End If

            ' Keeps the divisor at one row per page or more before the ceiling division below.
            If Me.RigheElemento < 1 Then
                Me.RigheElemento = 1
            End If

            ' Ceiling division, for example with 3 rows per page: 6 items gives Int(2) * 3 = 6, so
            ' 2 pages; 7 items gives Int(2.33) * 3 = 6, which is not 7, so 2 + 1 = 3 pages.
            If Int(Temp / RigheElemento) * RigheElemento = Temp Then
                Temp = CShort(Temp / RigheElemento)
            Else
                Temp = CShort(Int(Temp / RigheElemento) + 1)
            End If

        End If

        Return Temp

    End Function

#End Region

#Region "Valorizzazione automatica"

    ''' <summary>
    ''' Case Else sends every database version to GeneraValoreAutomatico350. The returned flag is
    ''' whatever the chosen helper returns.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean
        Dim Temp As Boolean

        If Not (Me.CompatibilitàConModulo = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE) Then
            Temp = GeneraValoreAutomaticoNonCompatibile()
        Else

            Select Case VersioneDatabase_internal
                Case Else
                    Temp = GeneraValoreAutomatico350(Oggetto)
            End Select
        End If

        Return Temp

    End Function

    ''' <summary>
    ''' Fills each of the RigheElementoInterno_internal rows with the non-compatible image and the
    ''' compact compatibility text instead of data.
    ''' </summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean

        Dim Temp As Boolean = False

        GrigliaDati.Rows.Clear()
        For i = 0 To RigheElementoInterno_internal - 1
            GrigliaDati.Rows.Add()
            CellaImmagineTabella = DirectCast(GrigliaDati.Rows(i).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            CellaImmagineTabella.Immagine = PictureBoxNonCompatibile.Image
            CellaImmagineTabella.Testo = FunzioniDiStampa.StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)
        Next

        Return Temp

    End Function

    ''' <summary>
    ''' Reads the workstation's hardware identifiers in sorted order. It writes only those that fall
    ''' in the window of the current page into the grid rows, each with its dynamic icon and an
    ''' extended description.
    ''' </summary>
    Private Function GeneraValoreAutomatico350(ByRef Oggetto As Object) As Boolean

        Dim Temp As Boolean = False

        Dim ElencoOggettiInPostazione As OggettoElencoOggettiInPostazione
        Dim SP As SP
        Dim Conn As SqlConnection
        Dim Com As SqlCommand
        Dim DR As SqlDataReader = Nothing
        Dim Err As Boolean
        Dim StringaSQL As String
        Dim SIDHardware As Guid
        Dim NumRecord As Integer

        ElencoOggettiInPostazione = DirectCast(Oggetto, OggettoElencoOggettiInPostazione)

        SP = New SP(ElencoOggettiInPostazione.ConnectionTimeOut)

        Conn = New SqlConnection(SP.StringaConnessione(ElencoOggettiInPostazione.NomeServer, ElencoOggettiInPostazione.NomeDataBase))

        Try
            Conn.Open()
        Catch ex As Exception
            Dim MessaggioErrore As String = ex.Message
            Err = True
        End Try

        ' Rows are rebuilt before the connection and the query result are checked, so both error
        ' branches below have a first row to write into.
        GrigliaDati.Rows.Clear()
        For i = 1 To RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next

        If Not (Err) Then

            StringaSQL = "Select Hardware.SIDHardware"
            StringaSQL = StringaSQL & " from Hardware"

            ' The inner joins keep only hardware whose type, manufacturer and model rows exist
            ' under the same organization.
            StringaSQL = StringaSQL & " inner join TipiHardware"
            StringaSQL = StringaSQL & "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"

            StringaSQL = StringaSQL & " inner join ProduttoriHardware"
            StringaSQL = StringaSQL & "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            StringaSQL = StringaSQL & "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"

            StringaSQL = StringaSQL & " inner join ModelliHardware"
            StringaSQL = StringaSQL & "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            StringaSQL = StringaSQL & "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            StringaSQL = StringaSQL & "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"

            StringaSQL = StringaSQL & " where Hardware.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and Hardware.SIDPostazione = @SIDPostazione"

            ' This ordering decides which items land on which page, so the page window below
            ' depends on it staying stable between calls.
            StringaSQL = StringaSQL & " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore, ModelliHardware.DescrizioneModello"

            Com = New SqlCommand(StringaSQL, Conn)
            Com.Parameters.AddWithValue("@SIDOrganizzazione", ElencoOggettiInPostazione.SIDOrganizzazione.ToString)
            Com.Parameters.AddWithValue("@SIDPostazione", ElencoOggettiInPostazione.SIDPostazione.ToString)

            Try
                DR = Com.ExecuteReader()
            Catch ex As Exception
                Dim MessaggioErrore As String = ex.Message
                Err = True
            End Try

            ' Counts every row read, including those before the current page, so it gives each
            ' record's absolute position in the ordered list.
            NumRecord = 0

            If Not (Err) Then

                With DR
                    If .HasRows Then
                        Do While .Read
                            ' Page window: with NumeroPagina 2, RigheElemento 3 and 3 grid rows,
                            ' records 3, 4 and 5 go to grid rows 0, 1 and 2. Record 2 fails the
                            ' first test and record 6 fails the second, which also stops writes
                            ' past the last grid row.
                            If (NumRecord >= (ElencoOggettiInPostazione.NumeroPagina - 1) * RigheElemento) AndAlso ((NumRecord - ((ElencoOggettiInPostazione.NumeroPagina - 1) * RigheElemento)) < GrigliaDati.Rows.Count) Then
                                SIDHardware = .GetGuid(0)
                                CellaImmagineTabella = DirectCast(GrigliaDati.Rows(NumRecord - (ElencoOggettiInPostazione.NumeroPagina - 1) * RigheElemento).Cells(0), DataGridViewImageAndTextCellModuloStampa)

                                ' The icon is looked up by a code resolved from the hardware
                                ' identifier on the same server, database and organization.
                                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaPerSIDHardware(ElencoOggettiInPostazione.NomeServer, ElencoOggettiInPostazione.NomeDataBase, ElencoOggettiInPostazione.SIDOrganizzazione, SIDHardware))
                                CellaImmagineTabella.Testo = SIDHardware.ToString
                                ' The extended description is read from
                                ' Icone_global.StringaHardwareCorrente right after the generator
                                ' returns True, so it must be read before any other call that
                                ' could replace it. On False the cell keeps the identifier text.
                                If (Icone_global.GeneraStringaEstesaDescrizioneOggettoHardwarePerModuloStampaPostazione(ElencoOggettiInPostazione.NomeServer, ElencoOggettiInPostazione.NomeDataBase, ElencoOggettiInPostazione.SIDOrganizzazione, SIDHardware)) Then
                                    CellaImmagineTabella.Testo = Icone_global.StringaHardwareCorrente
                                Else
                                    CellaImmagineTabella.Testo = SIDHardware.ToString
                                End If
                            End If
                            NumRecord += 1
                        Loop
                        .Close()
                    End If
                    .Close()
                End With

            Else
                ' NumRecord is still 0 here, so the access-denied message goes into the first row,
                ' which relies on at least one grid row having been added above.
                CellaImmagineTabella = DirectCast(GrigliaDati.Rows(NumRecord).Cells(0), DataGridViewImageAndTextCellModuloStampa)
                CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If

            ' Closed after both the successful and the failed query, because the connection opened
            ' in either case.
            Conn.Close()
        Else
            ' The rows were rebuilt empty above, so the message goes into the first row and no
            ' row of a previous page stays.
            CellaImmagineTabella = DirectCast(GrigliaDati.Rows(NumRecord).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If

        Return Temp

    End Function

#End Region

    ''' <summary>
    ''' Stretches the single column to the control width, but only once DisegnaTabella has cleared
    ''' SwControlloDaInizializzare_internal.
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()

        If Not (SwControlloDaInizializzare_internal) Then
            GrigliaDati.Columns(0).Width = Me.Width
        End If

    End Sub

    ''' <summary>
    ''' Fixed at one column; DisegnaTabella adds this many columns and every cell access uses column
    ''' 0.
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento As Byte
        Get
            Return 1
        End Get
    End Property


End Class
