' Shows the hardware components of one hardware item as a one-column print table, where each row
' holds an icon chosen from the component's driver class and the component's description.
' InizializzaOggetto runs once: it copies the element's constants into the inherited state and
' calls DisegnaTabella, which lays out the grid, sizes the control and then lets
' ImpostaAmpiezzaColonne stretch the column. At print time NumeroPagineRichieste counts the item's
' rows in HardwareComponentiHardware to decide how many pages are needed. GeneraValoreAutomatico
' then refills the grid for the page in the passed object's NumeroPagina. When the current module
' is not a hardware module, one page of non-compatible placeholders is produced instead.
Imports System.Data.SqlClient
Imports System.Threading
Imports LanleRix.ImageControls
Imports LanleRix.StoredProcedures
Imports System.Drawing.Printing
Imports System.Text

Public Class OggettoTabellaOggettoHardwareComponentiHardware
    Inherits OggettoTabella

    ''' <summary>
    ''' Label shown in the first cell while designing, built from PREFISSO_HO and the upper-cased
    ''' resource text. Like the other constants below, it is read only by InizializzaOggetto, which
    ''' copies it into the inherited state.
    ''' </summary>
    Private NOME_ELEMENTO As String = "[" + PREFISSO_HO + ": " + My.Resources.Tabella_componenti_hardware.ToUpper() + "]"

    Private TIPO_ELEMENTO_VIRTUALE As TipoElementoVirtuale = TipoElementoVirtuale.TABELLA

    Private TIPO_ELEMENTO As TipoElementoModuloStampa = LanleRix.StoredProcedures.TipoElementoModuloStampa.Tabella_componenti_hardware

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
    ''' The body runs only on the first call, because SwControlloInizializzato_internal is set
    ''' before anything else; later calls leave the stored version, module type and format string
    ''' unchanged. Each resize flag is written both as the current state and as its default, so the
    ''' two start out equal.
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

            ' RigheElemento starts at 1. NumeroPagineRichieste and GeneraValoreAutomatico250 use
            ' it as the number of records per page.
            Me.RigheElemento = 1

            DisegnaTabella()
        End If
    End Sub

    ''' <summary>
    ''' Compatible only when the current module is MODULO_STAMPA_TICKET_OGGETTO_HARDWARE or
    ''' MODULO_STAMPA_OGGETTO_HARDWARE. Any other module type gives ELEMENTO_NON_COMPATIBILE, which
    ''' makes NumeroPagineRichieste return one page and makes GeneraValoreAutomatico use the
    ''' placeholder filler.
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
    ''' Rebuilds the grid from scratch, creating one DataGridViewImageAndTextColumnModuloStampa per
    ''' ColonneElemento and one empty row per RigheElementoInterno_internal. When at least one row
    ''' exists, the first cell gets the element name through ValorizzaCella, together with the
    ''' unknown icon.
    ''' </summary>
    Public Sub DisegnaTabella()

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

        ' The control takes the grid's width. Its height is the row template height times the row
        ' count, plus 2 when SwBorder_internal is set: with a 22-pixel row and 4 rows that gives
        ' 88, or 90 with a border.
        Me.Width = GrigliaDati.Width

        If Me.SwBorder_internal Then
            Me.Height = CInt((GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count)) + 2
        Else
            Me.Height = CInt((GrigliaDati.RowTemplate.Height * GrigliaDati.Rows.Count))
        End If

        ' The flag must be cleared before ImpostaAmpiezzaColonne runs, because that method resizes
        ' the column only when SwControlloDaInizializzare_internal is False; calling it earlier
        ' would leave the width untouched.
        SwControlloDaInizializzare_internal = False

        ImpostaAmpiezzaColonne()

    End Sub

    ''' <summary>
    ''' Oggetto must be an OggettoElencoComponentiHardware, or DirectCast throws. The method counts
    ''' the item's rows in HardwareComponentiHardware and divides that count by RigheElemento,
    ''' rounding up. A failed connection, a failed query, no result row or a count of 0 each give
    ''' one page, so an empty table is still printed.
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
                            ' count(*) returns a single row, so this loop runs once; a count of 0
                            ' is raised to 1.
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
            ' Forced to at least 1 so that the divisions below never divide by zero; this changes
            ' the property itself, not a local copy.
            If Me.RigheElemento < 1 Then
                Me.RigheElemento = 1
            End If
            ' Ceiling division done with Int. For example, 7 components with RigheElemento 3 give
            ' Int(2.33) = 2, and 2*3 = 6 differs from 7, so the result is 3 pages; 6 components
            ' give exactly 2.
            If Int(MyNumeroPagineRichieste / Me.RigheElemento) * Me.RigheElemento = MyNumeroPagineRichieste Then
                MyNumeroPagineRichieste = CShort(MyNumeroPagineRichieste / Me.RigheElemento)
            Else
                MyNumeroPagineRichieste = CShort(Int(MyNumeroPagineRichieste / Me.RigheElemento) + 1)
            End If
        End If

        Return MyNumeroPagineRichieste

    End Function

    ''' <summary>
    ''' Fills the grid for one page and returns SwErrore; both paths called here return False. Every
    ''' database version falls through Case Else to GeneraValoreAutomatico250.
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

    Private Function GeneraValoreAutomaticoNonCompatibile() As Boolean
        Dim W As Integer

        ' Images are released while the rows still exist, because Rows.Clear just below removes
        ' the cells that hold them.
        For Each Riga As DataGridViewRow In Me.GrigliaDati.Rows
            Dim Cella As DataGridViewImageAndTextCellModuloStampa = TryCast(Riga.Cells(0), DataGridViewImageAndTextCellModuloStampa)
            ' The setter disposes the image the cell held.
            If Cella IsNot Nothing Then Cella.Immagine = Nothing
        Next

        Me.GrigliaDati.Rows.Clear()

        ' Each new row gets the non-compatible picture and the compact compatibility text,
        ' whatever the page.
        For W = 0 To Me.RigheElementoInterno_internal - 1
            Me.GrigliaDati.Rows.Add()

            Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(W).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            ' The setter stores its own Clone of the image, so the PictureBox instance is not
            ' shared.
            Me.CellaImmagineTabella.Immagine = Me.PictureBoxNonCompatibile.Image
            Me.CellaImmagineTabella.Testo = StringaCompatibilitàCompatta(Me.CompatibilitàConModulo)
        Next

        Return False

    End Function

    ''' <summary>
    ''' Reads the item's components ordered by DriverClass and then by description, and writes into
    ''' the grid only those that fall on page NumeroPagina. Records before the page are skipped, and
    ''' records beyond the grid's rows are read but not shown. Returns False on every path; on an
    ''' error, ACCESSO_NEGATO is shown in the first row instead.
    ''' </summary>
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

        Dim SP As SP = New SP(MyComponentHW.ConnectionTimeOut)

        DBConnection = New SqlConnection(SP.StringaConnessione(MyComponentHW.NomeServer, MyComponentHW.NomeDataBase))

        Try
            DBConnection.Open()
        Catch ex As Exception
            SwErrore = True
            ex.Message.ToString()
        End Try

        ' Rows are recreated even when the connection or the query failed. This clears the
        ' previous page's text and lets the error cell at Rows(0) exist whenever
        ' RigheElementoInterno is at least 1.
        Me.GrigliaDati.Rows.Clear()
        For C = 1 To Me.RigheElementoInterno_internal
            Me.GrigliaDati.Rows.Add()
        Next C
        C = 0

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
            If Not SwErrore Then

                With pReader
                    If .HasRows Then
                        While .Read()
                            ' A record with running index C goes to row C -
                            ' (NumeroPagina-1)*RigheElemento, provided that row exists. On page 2
                            ' with RigheElemento 3 and three grid rows, records 3, 4 and 5 fill
                            ' rows 0, 1 and 2, while records 0 to 2 and 6 onward are skipped.
                            If ((MyComponentHW.NumeroPagina - 1) * Me.RigheElemento <= C) AndAlso
                               ((C - ((MyComponentHW.NumeroPagina - 1) * Me.RigheElemento) < Me.GrigliaDati.Rows.Count)) Then

                                CodiceDriverClass = Trim(pReader.GetString(0))
                                CodiceDescrizione = Trim(pReader.GetString(1))

                                Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C - ((MyComponentHW.NumeroPagina - 1) * Me.RigheElemento)).Cells(0), DataGridViewImageAndTextCellModuloStampa)
                                ' The icon index comes from CodiceIconaDinamicaDriverClass, called
                                ' with the trimmed driver class and the same server and database
                                ' used for the query.
                                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.CodiceIconaDinamicaDriverClass(MyComponentHW.NomeServer, MyComponentHW.NomeDataBase, CodiceDriverClass))
                                Me.CellaImmagineTabella.Testo = CodiceDescrizione

                            End If
                            ' C counts every record read, not only the ones shown, which keeps the
                            ' page offset aligned with the query order.
                            C = C + 1
                        End While
                        pReader.Close()
                    End If
                    pReader.Close()
                End With

            Else
                ' C is still 0 here (it was reset after the rows were rebuilt), so the error goes
                ' into the first row.
                Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C).Cells(0), DataGridViewImageAndTextCellModuloStampa)
                Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO

                Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
            End If
            DBConnection.Close()

        Else
            ' The grid was rebuilt empty above, so no row of a previous page stays, and C is 0.
            Me.CellaImmagineTabella = DirectCast(Me.GrigliaDati.Rows(C).Cells(0), DataGridViewImageAndTextCellModuloStampa)
            Me.CellaImmagineTabella.Testo = My.Resources.ACCESSO_NEGATO

            Me.CellaImmagineTabella.Immagine = Icone_global.ImageListDinamica.Images(Icone_global.IMMAGINE_ICONA_IGNOTO_VIETATO)
        End If

        Return False

    End Function

    ''' <summary>
    ''' La Colonna non è dimensionabile a livello di Oggetto
    ''' </summary>
    Friend Overrides Sub ImpostaAmpiezzaColonne()
        ' Skipped while the control is still being set up; otherwise the single column takes the
        ' whole control width.
        If Not Me.SwControlloDaInizializzare_internal Then
            Me.GrigliaDati.Columns(0).Width = Me.Width
        End If
    End Sub

    ''' <summary>
    ''' DisegnaTabella creates exactly this many columns, and the fill methods write only to
    ''' Cells(0).
    ''' </summary>
    Public Overrides ReadOnly Property ColonneElemento() As Byte
        Get
            Return 1
        End Get
    End Property

End Class
