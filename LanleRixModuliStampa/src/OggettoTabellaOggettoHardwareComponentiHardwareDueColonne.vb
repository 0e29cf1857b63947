' Shows the hardware components of one hardware item as a two-column print table, where each cell
' holds an icon chosen from the component's driver class and the component's description. Set-up
' works as in the one-column table: InizializzaOggetto runs once, fills the inherited state and
' calls DisegnaTabella. DisegnaTabella creates two columns, sizes the control and lets
' ImpostaAmpiezzaColonne split the width in half. Each printed page holds up to 2 × RigheElemento
' records: when the grid has RigheElemento rows, column 1 takes the first RigheElemento records
' and column 2 the next ones. NumeroPagineRichieste counts rows of HardwareComponentiHardware and
' halves the resulting row-page count. GeneraValoreAutomatico fills the page in NumeroPagina, or
' produces non-compatible placeholders when the module is not a hardware module.
Imports System.Data.SqlClient
Imports System.Threading
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Drawing.Printing
Imports System.Text

Public Class OggettoTabellaOggettoHardwareComponentiHardwareDueColonne
    Inherits OggettoTabella

    ''' <summary>
    ''' Same label as the one-column table, with the upper-cased Due_colonne text added in
    ''' parentheses. It is read only by InizializzaOggetto.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_HO + ": " + My.Resources.Tabella_componenti_hardware.ToUpper() + " (" + My.Resources.Due_colonne.ToUpper() + ")]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA

    Private TIPO_ELEMENTO As TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Tabella_componenti_hardware__In_2_colonne_

    Private CONTROLLO_AUTOMATICO As Boolean = True

    Private HAS_FORMAT As Boolean = False

    Private TIPO_ELEMENTO_PER_MODULO As TipoElementoPerModulo = TipoElementoPerModulo.ELEMENTO_PER_MODULI_DI_TIPO_OGGETTO_HARDWARE

    'Resize Setup Default: dimensionamento automatico (rapporto W/E) Nord-Sud; dimensionamento bloccato (rapporto W/E) Est-Ovest 
    Private RESIZABLE_NS_DEFAULT As Boolean = False 'Stato iniziale Dimensionamento Nord-Sud - False = Dimensionamento Automatico
    Private RESIZABLE_NS_LOCK As Boolean = True    'Stato di Lock Dimensionamento Nord-Sud - True = Dimensionamento bloccato
    Private RESIZABLE_WE_DEFAULT As Boolean = True  'Stato iniziale Dimensionamento Est-Ovest  - True = Dimensionamento bloccato
    Private RESIZABLE_WE_LOCK As Boolean = False   'Stato di Lock Dimensionamento Est-Ovest   - False = Dimensionamento Automatico


    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub

    ''' <summary>
    ''' Guarded by SwControlloInizializzato_internal, so only the first call stores the version,
    ''' module type and format string and builds the grid. Each resize flag is written both as its
    ''' current value and as its default, so the two start out equal.
    ''' </summary>
    Public Overrides Sub InizializzaOggetto(ByVal VersioneDatabase As Version, ByVal ModuloCorrente As TipoModulo, _
                                            ByVal FontFormatString As String)

        If Not Me.SwControlloInizializzato_internal Then

            Me.SwControlloInizializzato_internal = True

            Me.VersioneDatabase_internal = VersioneDatabase

            Me.FontStringaFormato_internal = FontFormatString
            Me.TipoModuloCorrente_internal = ModuloCorrente
            Me.NomeElemento_internal = NOME_ELEMENTO
            Me.TipoElementoVirtuale_internal = TIPO_ELEMENTO_VIRTUALE

            Me.TipoElemento_internal = TIPO_ELEMENTO
            Me.ElementoPerModulo_internal = TIPO_ELEMENTO_PER_MODULO
            Me.ControlloAutomatico_internal = CONTROLLO_AUTOMATICO
            Me.FontHasFormat_internal = HAS_FORMAT

            Me.SwResizableNS_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSDefault_internal = RESIZABLE_NS_DEFAULT
            Me.SwResizableNSLock_internal = RESIZABLE_NS_LOCK

            Me.SwResizableWE_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWEDefault_internal = RESIZABLE_WE_DEFAULT
            Me.SwResizableWELock_internal = RESIZABLE_WE_LOCK

            ' RigheElemento starts at 1. Here it is the number of records per column, so one
            ' printed page holds twice that many.
            Me.RigheElemento = 1

            DisegnaTabella()
        End If
    End Sub

    ''' <summary>
    ''' Only the two hardware module types are compatible. Every other module type gives
    ''' ELEMENTO_NON_COMPATIBILE, which leads to one page and to the placeholder filler.
    ''' </summary>
    Public Overrides ReadOnly Property CompatibilitàConModulo() As TipoCompatibilitàElementoConModuloDiStampa

        Get
            Dim CompatibilitàCorrente As TipoCompatibilitàElementoConModuloDiStampa

            CompatibilitàCorrente = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_NON_COMPATIBILE

            If Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE Or _
               Me.TipoModuloCorrente_internal = TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE Then

                CompatibilitàCorrente = TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE

            End If
            Return CompatibilitàCorrente
        End Get

    End Property

    ''' <summary>
    ''' Rebuilds columns and rows from scratch: ColonneElemento (2) image-and-text columns and one
    ''' empty row per RigheElementoInterno_internal. Only the first cell of the first row gets the
    ''' element name and the unknown icon, so the second column stays empty at design time.
    ''' </summary>
    Friend Sub DisegnaTabella()

        Dim W As Integer

        GrigliaDati.Rows.Clear()
        GrigliaDati.Columns.Clear()


        For W = 1 To Me.ColonneElemento
            Dim Colonna As New DataGridViewImageAndTextColumnModuloStampa()

            GrigliaDati.Columns.Add(Colonna)
        Next W

        For W = 1 To Me.RigheElementoInterno_internal
            GrigliaDati.Rows.Add()
        Next W

        If Me.RigheElementoInterno_internal > 0 Then
            Me.CellaImmagineTabella = DirectCast(GrigliaDati.Rows(0).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            Me.CellaImmagineTabella.Testo = Me.ValorizzaCella(Me.NomeElemento, Me.CompatibilitàConModulo)

            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO)
        End If

        GrigliaDati.Left = 0
        GrigliaDati.Top = 0

        ' The control takes the grid's width and a height of row template height × row count, plus
        ' 2 with a border. For example, 5 rows of 20 pixels give 100, or 102 with a border.
        Me.Width = GrigliaDati.Width

        If Me.SwBorder_internal Then
            Me.Height = CInt((GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count)) + 2
        Else
            Me.Height = CInt((GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count))
        End If

        ' Cleared before ImpostaAmpiezzaColonne runs, because that method splits the width only
        ' when SwControlloDaInizializzare_internal is False.
        SwControlloDaInizializzare_internal = False

        ImpostaAmpiezzaColonne()

    End Sub

    ''' <summary>
    ''' Oggetto must be an OggettoElencoComponentiHardware, or DirectCast throws. The component
    ''' count is first turned into row-pages of RigheElemento records and then halved, since two
    ''' row-pages share one printed page. A failed connection, a failed query, no result row or a
    ''' count of 0 all end in a single page.
    ''' </summary>
    Public Overrides Function NumeroPagineRichieste(ByRef Oggetto As Object) As Integer

        Dim MyComponentHW As OggettoElencoComponentiHardware = DirectCast(Oggetto, OggettoElencoComponentiHardware)

        Dim MyNumeroPagineRichieste As Short
        Dim strComando As String
        Dim SwErrore As Boolean
        Dim DBConnection As SqlConnection
        Dim DBpcmd As SqlCommand
        Dim pReader As SqlDataReader = Nothing

        Dim SP As SP = New SP(MyComponentHW.ConnectionTimeOut)

        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            'Non è possibile stampare questo oggetto
            MyNumeroPagineRichieste = 1
        Else
            ' Deve  essere Aperta la connessione al Server
            DBConnection = New SqlConnection(SP.StringaConnessione(MyComponentHW.NomeServer, MyComponentHW.NomeDataBase))

            Try
                DBConnection.Open()
            Catch ex As Exception
                SwErrore = True
                ex.Message.ToString()
            End Try
            If Not SwErrore Then
                strComando = "Select count(*)"
                strComando = strComando & " from HardwareComponentiHardware"
                strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
                strComando = strComando & "   and SIDHardware = @SIDHardware"

                ' Crea un Comando per il database 
                DBpcmd = New SqlCommand(strComando, DBConnection)
                DBpcmd.Parameters.AddWithValue("@SIDOrganizzazione", MyComponentHW.SIDOrganizzazione.ToString())
                DBpcmd.Parameters.AddWithValue("@SIDHardware", MyComponentHW.SIDHardware.ToString())

                Try
                    pReader = DBpcmd.ExecuteReader()
                Catch ex As Exception
                    SwErrore = True
                    ex.Message.ToString()
                End Try
                If Not SwErrore Then
                    With pReader
                        If .HasRows Then
                            ' count(*) yields one row, so this loop runs once; a count of 0 is
                            ' raised to 1 so an empty table still prints.
                            While .Read()

                                MyNumeroPagineRichieste = CShort(pReader.GetInt32(0))
                                If MyNumeroPagineRichieste < 1 Then
                                    MyNumeroPagineRichieste = CShort(1)
                                End If


                            End While
                            pReader.Close()
                        Else
                            ' Non door bello ma dobbiamo stampare la pagina anche se vuota...
                            MyNumeroPagineRichieste = CShort(1)
                        End If
                        pReader.Close()
                    End With
                Else
                    ' Non door bello ma dobbiamo stampare la pagina anche se vuota...
                    MyNumeroPagineRichieste = CShort(1)
                End If
                DBConnection.Close()
            Else
                ' Non door bello ma dobbiamo stampare la pagina anche se vuota...
                MyNumeroPagineRichieste = CShort(1)
            End If
            ' Kept at 1 or more so the divisions below never divide by zero; the property itself
            ' is updated.
            If Me.RigheElemento < 1 Then
                Me.RigheElemento = 1
            End If
            ' Ceiling division by RigheElemento done with Int. For example, 7 components with
            ' RigheElemento 3 give Int(2.33) = 2, and 6 differs from 7, so the result is 3
            ' row-pages.
            If Int(MyNumeroPagineRichieste / Me.RigheElemento) * Me.RigheElemento = MyNumeroPagineRichieste Then
                MyNumeroPagineRichieste = CShort(MyNumeroPagineRichieste / Me.RigheElemento)
            Else
                MyNumeroPagineRichieste = CShort(Int(MyNumeroPagineRichieste / Me.RigheElemento) + 1)
            End If

            ' SE numero dispari (non divisibile x 2) crea una nuova pagina
            If Int(MyNumeroPagineRichieste / 2) * 2 = MyNumeroPagineRichieste Then
                MyNumeroPagineRichieste = CShort(MyNumeroPagineRichieste / 2)
            Else
                MyNumeroPagineRichieste = CShort(Int(MyNumeroPagineRichieste / 2) + 1)
            End If
        End If

        Return MyNumeroPagineRichieste

    End Function

    ''' <summary>
    ''' Returns SwErrore, and both fillers called here return False. Every database version goes
    ''' through Case Else to GeneraValoreAutomatico250.
    ''' </summary>
    Public Overrides Function GeneraValoreAutomatico(ByRef Oggetto As Object) As Boolean

        Dim SwErrore As Boolean

        If Me.CompatibilitàConModulo <> TipoCompatibilitàElementoConModuloDiStampa.ELEMENTO_COMPATIBILE Then
            SwErrore = GeneraValoreAutomaticoNonCompatibile()
        Else
            Select Me.VersioneDatabase_internal

                Case Else
                    SwErrore = GeneraValoreAutomatico250(Oggetto)

            End Select

        End If

        Return SwErrore

    End Function

    ''' <summary>
    ''' Clears all rows and adds RigheElementoInterno_internal new ones. Both cells of each row get
    ''' the non-compatible picture and the compact compatibility text.
    ''' </summary>
    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        Dim W As Integer

        Me.GrigliaDati.Rows.Clear()

        For W = 0 To Me.RigheElementoInterno_internal - 1
            Me.GrigliaDati.Rows.Add()

            Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(W).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            Me.CellaImmagineTabella.Immagine = Me.PictureBoxNonCompatibile.Image
            Me.CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)

            Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(W).Cells(1), DataGridViewImageAndTextCellModuloStampa)
            Me.CellaImmagineTabella.Immagine = Me.PictureBoxNonCompatibile.Image
            Me.CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)

        Next

        Return False

    End Function

    Private Function GeneraValoreAutomatico250(ByRef Oggetto As Object) As Boolean

        Dim MyComponentHW As OggettoElencoComponentiHardware = DirectCast(Oggetto, OggettoElencoComponentiHardware)

        Dim SwErrore As Boolean
        Dim strComando As String
        Dim C As Integer
        Dim CodiceDriverClass As String
        Dim CodiceDescrizione As String
        Dim DBConnection As SqlConnection
        Dim DBpcmd As SqlCommand
        Dim pReader As SqlDataReader = Nothing
        Dim NumeroPagina As Integer
        Dim SP As SP = New SP(MyComponentHW.ConnectionTimeOut)
        ' The page number is read once into a local, because the placement arithmetic below uses
        ' it repeatedly.
        NumeroPagina = MyComponentHW.NumeroPagina

        DBConnection = New SqlConnection(SP.StringaConnessione(MyComponentHW.NomeServer, MyComponentHW.NomeDataBase))

        Try
            DBConnection.Open()
        Catch ex As Exception
            SwErrore = True
            ex.Message.ToString()
        End Try

        ' Rows are recreated even when the connection or the query failed. This clears the
        ' previous page and makes sure Rows(0) exists for the error cell whenever
        ' RigheElementoInterno is at least 1.
        Me.GrigliaDati.Rows.Clear()
        For W As Short = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next W

        If Not SwErrore Then
            strComando = "Select DriverClass, DescrizioneComponenteHardware"
            strComando = strComando & " from HardwareComponentiHardware"
            strComando = strComando & " where SIDOrganizzazione = @SIDOrganizzazione"
            strComando = strComando & "   and SIDHardware = @SIDHardware"
            'Ordinamento per ordine Alfabetico
            strComando = strComando & " order by DriverClass, DescrizioneComponenteHardware"
            ' Crea un Comando per il database 
            DBpcmd = New SqlCommand(strComando, DBConnection)
            DBpcmd.Parameters.AddWithValue("@SIDOrganizzazione", MyComponentHW.SIDOrganizzazione.ToString())
            DBpcmd.Parameters.AddWithValue("@SIDHardware", MyComponentHW.SIDHardware.ToString())

            Try
                pReader = DBpcmd.ExecuteReader()
            Catch ex As Exception
                SwErrore = True
                ex.Message.ToString()
            End Try
            ' C is reset before the reader is used, so both the record index and the error row
            ' start at 0.
            C = 0
            If Not SwErrore Then

                With pReader
                    If .HasRows Then
                        While .Read()

                            CodiceDriverClass = Trim(pReader.GetString(0))
                            CodiceDescrizione = Trim(pReader.GetString(1))

                            ' Records before the page start, (NumeroPagina-1)*2*RigheElemento, are
                            ' read but not shown. On page 2 with RigheElemento 3, that start is
                            ' record 6.
                            If C >= (((NumeroPagina - 1) * 2) * Me.RigheElemento) Then
                                ' colonna 1
                                If (C - ((NumeroPagina - 1) * 2 * (Me.RigheElemento)) < Me.GrigliaDati.Rows.Count) Then

                                    Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C - ((NumeroPagina - 1) * 2 * (Me.RigheElemento))).Cells(0), DataGridViewImageAndTextCellModuloStampa)

                                    Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaDriverClass( _
                                                                       MyComponentHW.NomeServer, MyComponentHW.NomeDataBase, CodiceDriverClass))

                                    Me.CellaImmagineTabella.Testo = CodiceDescrizione

                                ElseIf (C + Me.RigheElemento - ((NumeroPagina) * 2 * (Me.RigheElemento)) < Me.GrigliaDati.Rows.Count) Then
                                    ' colonna 2
                                    Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C + Me.RigheElemento - ((NumeroPagina) * 2 * (Me.RigheElemento))).Cells(1), DataGridViewImageAndTextCellModuloStampa)

                                    ' The icon index comes from CodiceIconaDinamicaDriverClass,
                                    ' called with the trimmed driver class and the same server and
                                    ' database used for the query.
                                    Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaDriverClass( _
                                                                       MyComponentHW.NomeServer, MyComponentHW.NomeDataBase, CodiceDriverClass))

                                    Me.CellaImmagineTabella.Testo = CodiceDescrizione
                                End If
                            End If
                            ' C counts every record read, including skipped and dropped ones, so
                            ' the page offsets stay aligned with the query order.
                            C = C + 1
                        End While
                    End If
                    pReader.Close()
                End With

            Else
                ' C was reset to 0 just before the reader was used, so the error goes into the
                ' first row of column 1.
                Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C).Cells(0), DataGridViewImageAndTextCellModuloStampa)
                Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            DBConnection.Close()

        Else
            ' The grid was rebuilt empty above, so no row of a previous page stays.
            Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO
            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Le due colonne vengono dimensionate con ugual peso
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()
        ' Skipped during set-up. Otherwise each column gets CInt(Width / 2), and CInt rounds .5 to
        ' the even integer: a width of 201 gives two columns of 100.
        If Not Me.SwControlloDaInizializzare_internal Then
            Me.GrigliaDati.Columns(0).Width = CInt(Me.Width / 2)
            Me.GrigliaDati.Columns(1).Width = CInt(Me.Width / 2)
        End If
    End Sub

    ''' <summary>
    ''' DisegnaTabella creates this many columns, and ImpostaAmpiezzaColonne and the fillers address
    ''' Cells(0) and Cells(1), so the count must stay at 2.
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento() As Byte
        Get
            Return 2
        End Get
    End Property

End Class
