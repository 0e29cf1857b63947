' Shows, in a modal dialog, the hardware objects authorized for a problem type at one of three
' nesting levels, and lets the user add or remove those authorizations. ShowDialogConDati stores
' the connection settings and the organization and problem-type keys, and the Load handler reads
' them to pick a level: the second key equal to GUID_NULLO means level 1, otherwise the third key
' equal to GUID_NULLO means level 2, otherwise level 3. Every loader rebuilds the grid in two
' steps. First it adds one virtual row if a sentinel record with hardware key GUID_NULLO exists,
' then it adds one row per explicit authorization, sorted by hardware type, producer, model and
' NetBIOS name. The add and remove menu handlers branch on the same three-way test and call the
' matching loader again, so the grid is rebuilt from the database after each change.
Imports LanleRix.ImageControls
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports System.Data.SqlClient
Imports LanleRix.Forms.ModuloFunzioni

Public Class FormListaOggettiHardwareAutorizzati
    ''' <summary>
    ''' Name of the only grid column. The row helpers use it to fetch the cell with
    ''' GrigliaDati(COLONNA_DESCRIZIONE_ELEMENTO, iR), so it must match the Name given to
    ''' ColonnaDescrizioneOggetto in the header builder.
    ''' </summary>
    Private Const COLONNA_DESCRIZIONE_ELEMENTO As String = "DescrizioneElemento"
    
    ''' <summary>
    ''' Only ShowDialogConDati assigns these fields. If the form is shown with a plain ShowDialog,
    ''' they keep these defaults, and the Load handler takes the level 1 path with empty server and
    ''' database names.
    ''' </summary>
    Private NomeServer_internal As String = ""
    Private NomeDatabase_internal As String = ""
    Private ConnectionTimeOut_internal As Short = 30
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' The three problem-type keys pick the level through GUID_NULLO checks made in a fixed order.
    ''' For example, (T1, GUID_NULLO, X) is level 1 whatever X is, because the third key is tested
    ''' only when the second is not GUID_NULLO.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO
    ''' <summary>
    ''' One column instance kept for the life of the form. Each header rebuild clears the grid's
    ''' columns and adds this same object back, so its settings are applied again on every reload.
    ''' </summary>
    Private ColonnaDescrizioneOggetto As New DataGridViewImageAndTextColumn()

    ''' <summary>
    ''' The fields must be assigned before ShowDialog, because the Load event is raised while the
    ''' dialog is being shown and reads them to choose the loader and the menu captions.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, ByVal NomeDatabase As String, ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoProblema1 As Guid, ByVal SIDTipoProblema2 As Guid, ByVal SIDTipoProblema3 As Guid)
        NomeServer_internal = NomeServer
        NomeDatabase_internal = NomeDatabase
        ConnectionTimeOut_internal = ConnectionTimeOut
        SIDOrganizzazione_internal = SIDOrganizzazione
        SIDTipoProblema1_internal = SIDTipoProblema1
        SIDTipoProblema2_internal = SIDTipoProblema2
        SIDTipoProblema3_internal = SIDTipoProblema3
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Localizes the captions first, because GlobalizzaControlli also picks the "add all" caption
    ''' for the level. It then fills the grid with the loader chosen by the same three-way test used
    ''' by the menu handlers.
    ''' </summary>
    Private Sub FormListaOggettiHardwareAutorizzati_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        GlobalizzaControlli()
        ' The second key is tested before the third, so a non-null third key is ignored whenever
        ' the second key is GUID_NULLO.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiProblema1OggettiHardwareAutorizzati()
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiProblema2OggettiHardwareAutorizzati()
        Else
            CaricaTipiProblema3OggettiHardwareAutorizzati()
        End If
    End Sub

    ''' <summary>
    ''' Sets the form and menu captions from the resources. Only the "add all" caption depends on
    ''' the level.
    ''' </summary>
    Sub GlobalizzaControlli()
        Me.Text = My.Resources.Lista_oggetti_autorizzati
        MenuItemAggiungi.Text = My.Resources.Aggiungi
        ' Level 1 gets the plain "add all elements" text. Levels 2 and 3 get the same "all
        ' elements authorized for the parent object" text.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
        Else
            MenuItemAggiungiTuttiGliElementi.Text = My.Resources.Aggiungi_tutti_gli_elementi_autorizzati_per_l_oggetto_genitore
        End If
        MenuItemAggiungiElemento.Text = My.Resources.Aggiungi_un_elemento_specifico
        MenuItemRimuoviElemento.Text = My.Resources.Rimuovi
        MenuItemAggiornaTabella.Text = My.Resources.Aggiorna
    End Sub

    ''' <summary>
    ''' Level 1 loader. It reads TipiProblema1OggettiHardwareAutorizzati filtered by organization
    ''' and first problem type, and marks every explicit row as permitted, because no permission
    ''' column is read at this level.
    ''' </summary>
    Sub CaricaTipiProblema1OggettiHardwareAutorizzati()
        Dim IndiceColonna As Integer = 0
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim ErrFlag As Boolean
        Dim StringaSQL As String = ""
        Dim sp1 As New SP(ConnectionTimeOut_internal)
        Dim SIDHardware As Guid = GUID_NULLO

        ' The connection string comes from sp1.StringaConnessione, using the server and database
        ' names stored by ShowDialogConDati.
        MyConnection = New SqlConnection(sp1.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            ' If Open fails, ErrFlag skips the whole load. The grid is not even cleared, so any
            ' rows from an earlier load stay on screen.
            MyConnection.Open()
        Catch ex As Exception
            ErrFlag = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then
            ' Rebuilding the header clears the columns, which also empties the rows. This is how a
            ' reload throws away the previous list before adding new rows.
            AggiungiTestataTabellaElementiAutorizzati()

            ' verifica se per l'oggetto selezionato sia stato già definito un elemento per "tutti gli elementi autorizzati"
            ' I records contenuti nella tabella "TipiProblema1OggettiHardwareAutorizzati" riferiti all'organizzazione, al tipo di problema1 ed 
            ' al Guid nullo, sono elementi "virtuali" e indicano tutti gli elementi di quello specifico tipo di problema1 
            ' vengono "filtrati"
            ' Questo Guid nullo mi identifica che l'oggetto selezionato permette "tutti gli elementi autorizzati"
            StringaSQL = "select SIDHardware"
            StringaSQL &= " from TipiProblema1OggettiHardwareAutorizzati"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            StringaSQL &= "   and SIDHardware = '" & GUID_NULLO.ToString & "'"
            ' The sentinel query only checks whether a row exists. The selected value is never
            ' read, so any number of matching records still produce a single virtual row.
            MyCommand = New SqlCommand(StringaSQL, MyConnection)
            Try
                MyDataReader = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrFlag = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With MyDataReader
                    If MyDataReader.HasRows Then
                        AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                    End If
                    ' The first reader must be closed before the second ExecuteReader runs on the
                    ' same connection, because a SqlConnection normally allows only one open
                    ' reader at a time.
                    .Close()
                End With
                ' quindi procede alla caricamento dei dati degli elementi esplicitamente autorizzati per l'oggetto selezionato
                StringaSQL = "select TipiProblema1OggettiHardwareAutorizzati.SIDHardware"
                StringaSQL &= " from TipiProblema1OggettiHardwareAutorizzati"
                StringaSQL &= " inner join Hardware"
                StringaSQL &= "   on TipiProblema1OggettiHardwareAutorizzati.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1OggettiHardwareAutorizzati.SIDHardware = Hardware.SIDHardware"
                StringaSQL &= " inner join TipiHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                StringaSQL &= " inner join ProduttoriHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                StringaSQL &= " inner join ModelliHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                StringaSQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                StringaSQL &= " where TipiProblema1OggettiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema1OggettiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                ' The sentinel is excluded here so that it appears only as the virtual row.
                ' Because of the inner joins, an authorization is listed only if its hardware and
                ' the matching type, producer and model records all exist.
                StringaSQL &= "   and TipiProblema1OggettiHardwareAutorizzati.SIDHardware <> '" & GUID_NULLO.ToString & "'"
                ' The order by clause fixes the row order: type description first, then producer,
                ' model, and NetBIOS name. For example, two devices of the same type and producer
                ' are ordered by model before name.
                StringaSQL &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
                StringaSQL &= "   ModelliHardware.DescrizioneModello, Hardware.NomeNetBIOS"
                MyCommand = New SqlCommand(StringaSQL, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    ErrFlag = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not ErrFlag Then
                    With MyDataReader
                        If .HasRows Then
                            While .Read
                                IndiceColonna = 0
                                SIDHardware = .GetGuid(IndiceColonna)
                                ' The first argument is hard-coded True, so at level 1 every
                                ' listed object gets its own icon and normal text, never the
                                ' struck-out style.
                                AggiungiRigaTabellaElementiAutorizzati(True, SIDHardware)
                            End While
                        End If
                        .Close()
                    End With
                    MyDataReader = Nothing
                End If
            End If
            ' Resizing is done once after all rows are added, and also when a query failed, so a
            ' grid holding only the header is still sized.
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()
            ' This close is reached whenever Open succeeded, including when one of the queries
            ' failed and ErrFlag was set afterwards.
            MyConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Level 2 loader. It has the same two-step structure as the level 1 loader, but reads
    ''' TipiProblema2OggettiHardwareAutorizzati filtered by the first two problem types, and takes
    ''' each row's permitted flag from a database function.
    ''' </summary>
    Sub CaricaTipiProblema2OggettiHardwareAutorizzati()
        Dim IndiceColonna As Integer = 0
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim ErrFlag As Boolean
        Dim StringaSQL As String = ""
        Dim sp1 As New SP(ConnectionTimeOut_internal)
        Dim SIDHardware As Guid = GUID_NULLO
        Dim SwOggettoPermesso As Boolean = False
        Dim ModuloComuneLocale As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        MyConnection = New SqlConnection(sp1.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErrFlag = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then
            AggiungiTestataTabellaElementiAutorizzati()

            ' verifica se per l'oggetto selezionato sia stato già definito un elemento per "tutti gli elementi autorizzati"
            ' I records contenuti nella tabella "TipiProblema2OggettiHardwareAutorizzati" riferiti all'organizzazione e al Guid nullo, sono 
            ' gli elementi "virtuali" ed indicano tutti gli elementi che possono essere utilizzati per il tipo di problema1
            ' Se esistono vengono "filtrati"
            ' Questo Guid nullo mi identifica che l'oggetto selezionato permette "tutti gli elementi autorizzati"
            StringaSQL = "select SIDHardware,"
            ' The function receives the first problem type plus GUID_NULLO for the second and
            ' third types, that is, the keys of the level above. Its result tells whether the
            ' hardware is allowed under that level.
            StringaSQL &= "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSQL &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
            StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
            StringaSQL &= "         SIDHardware)"
            StringaSQL &= " from TipiProblema2OggettiHardwareAutorizzati"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            StringaSQL &= "   and SIDHardware = '" & GUID_NULLO.ToString & "'"
            MyCommand = New SqlCommand(StringaSQL, MyConnection)
            Try
                MyDataReader = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrFlag = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With MyDataReader
                    ' As at level 1, only the existence of the sentinel row matters. The function
                    ' column computed by this query is never read.
                    If MyDataReader.HasRows Then
                        AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                    End If
                    .Close()
                End With
                ' quindi procede alla caricamento dei dati degli elementi esplicitamente autorizzati per l'oggetto selezionato
                StringaSQL = "select TipiProblema2OggettiHardwareAutorizzati.SIDHardware,"
                StringaSQL &= "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                StringaSQL &= "         '" & SIDTipoProblema1_internal.ToString & "',"
                StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
                StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
                ' The same function as in the sentinel query, called with the level 1 keys, is
                ' evaluated for each explicit hardware key so that the loop can read it as the
                ' second column.
                StringaSQL &= "         TipiProblema2OggettiHardwareAutorizzati.SIDHardware)"
                StringaSQL &= " from TipiProblema2OggettiHardwareAutorizzati"
                StringaSQL &= " inner join Hardware"
                StringaSQL &= "   on TipiProblema2OggettiHardwareAutorizzati.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema2OggettiHardwareAutorizzati.SIDHardware = Hardware.SIDHardware"
                StringaSQL &= " inner join TipiHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                StringaSQL &= " inner join ProduttoriHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                StringaSQL &= " inner join ModelliHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                StringaSQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                StringaSQL &= " where TipiProblema2OggettiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema2OggettiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema2OggettiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                ' The three filters on the problem-type keys, together with the sentinel
                ' exclusion, keep the virtual row out of this list. The inner joins drop
                ' authorizations whose hardware, type, producer or model record is missing.
                StringaSQL &= "   and TipiProblema2OggettiHardwareAutorizzati.SIDHardware <> '" & GUID_NULLO.ToString & "'"
                StringaSQL &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
                StringaSQL &= "   ModelliHardware.DescrizioneModello, Hardware.NomeNetBIOS"
                MyCommand = New SqlCommand(StringaSQL, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    ErrFlag = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not ErrFlag Then
                    With MyDataReader
                        If .HasRows Then
                            While .Read
                                IndiceColonna = 0
                                ' Column 0 is the hardware key and column 1 is the function
                                ' result. IndiceColonna is reset for each row and moves forward in
                                ' step with the select list.
                                SIDHardware = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                ' GetBoolean requires the function to return a non-null bit. A
                                ' NULL value would raise an exception here, outside any Try block.
                                SwOggettoPermesso = .GetBoolean(IndiceColonna)
                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso, SIDHardware)
                            End While
                        End If
                        .Close()
                    End With
                    MyDataReader = Nothing
                End If
            End If
            ' Resizing happens after the loop, and also when a query failed, so the grid is sized
            ' even when it holds only the header.
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()
            MyConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Level 3 loader. It reads TipiProblema3OggettiHardwareAutorizzati filtered by all three
    ''' problem types, and asks the database function about the level 2 parent for each row.
    ''' </summary>
    Sub CaricaTipiProblema3OggettiHardwareAutorizzati()
        Dim IndiceColonna As Integer = 0
        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand
        Dim MyDataReader As SqlDataReader = Nothing
        Dim ErrFlag As Boolean
        Dim StringaSQL As String = ""
        Dim sp1 As New SP(ConnectionTimeOut_internal)
        Dim SIDHardware As Guid = GUID_NULLO
        Dim SwOggettoPermesso As Boolean = False
        Dim ModuloComuneLocale As New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        MyConnection = New SqlConnection(sp1.StringaConnessione(NomeServer_internal, NomeDatabase_internal))
        Try
            MyConnection.Open()
        Catch ex As Exception
            ErrFlag = True
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not ErrFlag Then
            AggiungiTestataTabellaElementiAutorizzati()

            ' verifica se per l'oggetto selezionato sia stato già definito un elemento per "tutti gli elementi autorizzati"
            ' I records contenuti nella tabella "TipiProblema3OggettiHardwareAutorizzati" riferiti all'organizzazione e al Guid nullo, sono 
            ' gli elementi "virtuali" ed indicano tutti gli elementi che possono essere utilizzati per il tipo di problema2
            ' Se esistono vengono "filtrati"
            ' Questo Guid nullo mi identifica che l'oggetto selezionato permette "tutti gli elementi autorizzati"
            StringaSQL = "select SIDHardware,"
            StringaSQL &= "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            StringaSQL &= "         '" & SIDTipoProblema1_internal.ToString & "',"
            ' Unlike level 2, the second problem type is passed here and only the third is
            ' GUID_NULLO, so each hardware key is checked against the first two levels.
            StringaSQL &= "         '" & SIDTipoProblema2_internal.ToString & "',"
            StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
            StringaSQL &= "         SIDHardware)"
            StringaSQL &= " from TipiProblema3OggettiHardwareAutorizzati"
            StringaSQL &= " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            StringaSQL &= "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            StringaSQL &= "   and SIDHardware = '" & GUID_NULLO.ToString & "'"
            MyCommand = New SqlCommand(StringaSQL, MyConnection)
            Try
                MyDataReader = MyCommand.ExecuteReader
            Catch ex As Exception
                ErrFlag = True
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not ErrFlag Then
                With MyDataReader
                    If MyDataReader.HasRows Then
                        AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
                    End If
                    ' The first reader is closed before the second query runs on the same
                    ' connection.
                    .Close()
                End With
                ' quindi procede alla caricamento dei dati degli elementi esplicitamente autorizzati per l'oggetto selezionato
                StringaSQL = "select TipiProblema3OggettiHardwareAutorizzati.SIDHardware,"
                StringaSQL &= "   dbo.FNTipoProblemaOggettoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
                StringaSQL &= "         '" & SIDTipoProblema1_internal.ToString & "',"
                StringaSQL &= "         '" & SIDTipoProblema2_internal.ToString & "',"
                StringaSQL &= "         '" & GUID_NULLO.ToString & "',"
                StringaSQL &= "         TipiProblema3OggettiHardwareAutorizzati.SIDHardware)"
                StringaSQL &= " from TipiProblema3OggettiHardwareAutorizzati"
                StringaSQL &= " inner join Hardware"
                StringaSQL &= "   on TipiProblema3OggettiHardwareAutorizzati.SIDOrganizzazione = Hardware.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema3OggettiHardwareAutorizzati.SIDHardware = Hardware.SIDHardware"
                StringaSQL &= " inner join TipiHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = TipiHardware.SIDTipoHardware"
                StringaSQL &= " inner join ProduttoriHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
                StringaSQL &= " inner join ModelliHardware"
                StringaSQL &= "   on Hardware.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                StringaSQL &= "   and Hardware.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
                StringaSQL &= "   and Hardware.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
                StringaSQL &= "   and Hardware.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
                StringaSQL &= " where TipiProblema3OggettiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema3OggettiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema3OggettiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
                StringaSQL &= "   and TipiProblema3OggettiHardwareAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
                ' The sentinel is excluded so that it shows up only as the virtual row, and the
                ' inner joins drop authorizations with incomplete hardware data.
                StringaSQL &= "   and TipiProblema3OggettiHardwareAutorizzati.SIDHardware <> '" & GUID_NULLO.ToString & "'"
                StringaSQL &= " order by TipiHardware.DescrizioneTipoHardware, ProduttoriHardware.DescrizioneProduttore,"
                StringaSQL &= "   ModelliHardware.DescrizioneModello, Hardware.NomeNetBIOS"
                MyCommand = New SqlCommand(StringaSQL, MyConnection)
                Try
                    MyDataReader = MyCommand.ExecuteReader
                Catch ex As Exception
                    ErrFlag = True
                    MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not ErrFlag Then
                    With MyDataReader
                        If .HasRows Then
                            While .Read
                                IndiceColonna = 0
                                SIDHardware = .GetGuid(IndiceColonna)
                                IndiceColonna += 1
                                ' Rows the function reports as not allowed are still listed, but
                                ' the row helper draws them with the forbidden icon, struck-out
                                ' text and gray color.
                                SwOggettoPermesso = .GetBoolean(IndiceColonna)
                                AggiungiRigaTabellaElementiAutorizzati(SwOggettoPermesso, SIDHardware)
                            End While
                        End If
                        .Close()
                    End With
                    MyDataReader = Nothing
                End If
            End If
            ' Resizing runs after the rows are in place, as in the other loaders.
            GrigliaDati.AutoResizeColumns()
            GrigliaDati.AutoResizeRows()
            MyConnection.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the grid's only column. It must run before any row helper, because those helpers look
    ''' up cells by this column's name.
    ''' </summary>
    Sub AggiungiTestataTabellaElementiAutorizzati()
        ' inizializza la griglia
        GrigliaDati.Columns.Clear()

        ' aggiunge la colonna che rappresenta la descrizione dell'elemento (vuota perchè viene riempita successivamente)
        With ColonnaDescrizioneOggetto
            .ValueType = "".GetType
            ' FontStyle.Regular has value zero, so the Or operation leaves the grid's style
            ' unchanged. For example, a Bold grid font stays Bold and nothing is added to it.
            .DefaultCellStyle.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Regular)
            .DefaultCellStyle.Format = ""
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .HeaderText = My.Resources.Descrizione_elemento
            .Name = COLONNA_DESCRIZIONE_ELEMENTO
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet
            .SortMode = DataGridViewColumnSortMode.Automatic
        End With
        ' Adding the same instance again works because the Clear above detached it from the grid.
        GrigliaDati.Columns.Add(ColonnaDescrizioneOggetto)
    End Sub

    ''' <summary>
    ''' Adds the virtual "all elements" row, used when the sentinel record exists.
    ''' </summary>
    Sub AggiungiRigaTabellaElementiAutorizzatiTuttiGliElementiEreditati()
        Dim RigaInserita As DataGridViewRow
        Dim CampoDescrizioneOggetto As DataGridViewImageAndTextCell
        Dim OggettoHardware As PuntatoreOggettoHardware
        Dim Icona As New IconeHardware.Icone
        Dim iR As Integer

        iR = GrigliaDati.Rows.Add
        RigaInserita = GrigliaDati.Rows(iR)
        ' The Tag carries GUID_NULLO as the hardware key. Removing this row therefore passes
        ' GUID_NULLO to the remove call and targets the sentinel record itself.
        OggettoHardware = New PuntatoreOggettoHardware(SIDOrganizzazione_internal, GUID_NULLO)
        RigaInserita.Tag = OggettoHardware
        CampoDescrizioneOggetto = GrigliaDati(COLONNA_DESCRIZIONE_ELEMENTO, iR)
        ' The virtual row has no real hardware, so it always gets the IMMAGINE_ICONA_IGNOTO icon.
        CampoDescrizioneOggetto.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.IMMAGINE_ICONA_IGNOTO)
        ' At level 1 the row stands for every object. At levels 2 and 3 it stands for whatever the
        ' parent level authorizes.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CampoDescrizioneOggetto.Testo = My.Resources.TUTTI_GLI_OGGETTI
        Else
            CampoDescrizioneOggetto.Testo = My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE
        End If
    End Sub

    ''' <summary>
    ''' Adds one explicit hardware row. Its icon, text and style depend on SwOggettoPermesso, and
    ''' its description comes from an Icone instance filled for this hardware key.
    ''' </summary>
    Sub AggiungiRigaTabellaElementiAutorizzati(ByVal SwOggettoPermesso As Boolean, ByVal SIDHardware As Guid)
        Dim RigaInserita As DataGridViewRow
        Dim CampoDescrizioneOggetto As DataGridViewImageAndTextCell
        Dim OggettoHardware As PuntatoreOggettoHardware
        ' A new Icone is created for each row, so the StringaHardwareCorrente read at the end
        ' belongs to this row's hardware only.
        Dim Icona As New IconeHardware.Icone
        Dim iR As Integer

        iR = GrigliaDati.Rows.Add
        RigaInserita = GrigliaDati.Rows(iR)
        OggettoHardware = New PuntatoreOggettoHardware(SIDOrganizzazione_internal, SIDHardware)
        RigaInserita.Tag = OggettoHardware
        CampoDescrizioneOggetto = GrigliaDati(COLONNA_DESCRIZIONE_ELEMENTO, iR)
        ' This call must come before StringaHardwareCorrente is read below, because that property
        ' is what the row's text is taken from.
        Icona.GeneraStringaEstesaDescrizioneOggettoHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware)
        ' Permitted objects get the icon code returned for their hardware key. Forbidden ones get
        ' the forbidden icon plus a struck-out gray font, so they stay visible in the list but
        ' stand out from the others.
        If SwOggettoPermesso Then
            CampoDescrizioneOggetto.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.CodiceIconaDinamicaPerSIDHardware(NomeServer_internal, NomeDatabase_internal, SIDOrganizzazione_internal, SIDHardware))
        Else
            CampoDescrizioneOggetto.Immagine = Icona.ImageListIconeDinamiche_internal.Images(Icona.IMMAGINE_ICONA_IGNOTO_VIETATO)
            ' Strikeout is added to the grid's own style. For example, a Regular grid font becomes
            ' Strikeout, and a Bold one becomes Bold plus Strikeout.
            CampoDescrizioneOggetto.Font = New Font(GrigliaDati.Font, GrigliaDati.Font.Style Or FontStyle.Strikeout)
            CampoDescrizioneOggetto.ColoreTesto = Brushes.Gray
        End If
        CampoDescrizioneOggetto.Testo = Icona.StringaHardwareCorrente
    End Sub

    Private Sub GrigliaDati_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GrigliaDati.CellContentClick

    End Sub

    ''' <summary>
    ''' Selects the clicked row so that the remove handler finds it in SelectedRows(0), and enables
    ''' remove only for data rows.
    ''' </summary>
    Private Sub GrigliaDati_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GrigliaDati.CellMouseDown
        MyBase.Select()
        ' RowIndex is -1 when the column header is clicked. In that case no row is selected and
        ' remove is disabled.
        If e.RowIndex >= 0 Then
            GrigliaDati.Rows(e.RowIndex).Selected = True
            MenuItemRimuoviElemento.Enabled = True
        Else
            MenuItemRimuoviElemento.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Resets the menu items when the press does not land on a child control of the grid. Add and
    ''' refresh are enabled and remove is disabled.
    ''' </summary>
    Private Sub GrigliaDati_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GrigliaDati.MouseDown
        Dim testPoint As New Point()
        testPoint.X = e.X
        testPoint.Y = e.Y
        ' GetChildAtPoint takes coordinates in the grid's own client area, which are the X and Y
        ' values of the mouse event.
        If GrigliaDati.GetChildAtPoint(testPoint) Is Nothing Then
            ' non è cliccabile il menu Aggiungi perchè la finestra non prevede lo spazio di aggiunta nella tabella in quanto
            ' sono previste solo le opzioni di "aggiunta" sul menu contestuale
            MenuItemAggiungi.Enabled = True
            MenuItemRimuoviElemento.Enabled = False
            MenuItemAggiornaTabella.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Stores a record with hardware key GUID_NULLO for the current level, which is the sentinel
    ''' the loaders turn into the virtual row, and then reloads.
    ''' </summary>
    Private Sub MenuItemAggiungiTuttiGliElementi_Click(sender As Object, e As System.EventArgs) Handles MenuItemAggiungiTuttiGliElementi.Click
        Dim sp1 As New SP(ConnectionTimeOut_internal)

        ' Each branch passes the keys of its own level. Level 1 passes only the first problem
        ' type, while level 3 passes all three, before the GUID_NULLO hardware key.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            ' aggiunge tutti gli elementi autorizzati (con il valore "Guid nullo") sulla tabella "TipiProblema1OggettiHardwareAutorizzati"
            sp1.SPTipoProblema1AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, GUID_NULLO)
            ' The grid is reloaded only when sp1.ErroreProcedura is false. Otherwise the text of
            ' sp1.DescrizioneErrore is shown and the grid stays as it was.
            If sp1.ErroreProcedura Then
                MsgBox(sp1.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema1OggettiHardwareAutorizzati()
            End If
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            ' aggiunge tutti gli elementi autorizzati (con il valore "Guid nullo") sulla tabella "TipiProblema2OggettiHardwareAutorizzati"
            sp1.SPTipoProblema2AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, GUID_NULLO)
            ' On error the message is shown. On success the level 2 list is rebuilt.
            If sp1.ErroreProcedura Then
                MsgBox(sp1.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema2OggettiHardwareAutorizzati()
            End If
        Else
            ' aggiunge tutti gli elementi autorizzati (con il valore "Guid nullo") sulla tabella "TipiProblema3OggettiHardwareAutorizzati"
            sp1.SPTipoProblema3AggiungiOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, GUID_NULLO)
            ' On error the message is shown. On success the level 3 list is rebuilt.
            If sp1.ErroreProcedura Then
                MsgBox(sp1.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
            Else
                CaricaTipiProblema3OggettiHardwareAutorizzati()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a picker dialog that fits the level and reloads the grid only when the dialog returns
    ''' True.
    ''' </summary>
    Private Sub MenuItemAggiungiElemento_Click(sender As Object, e As System.EventArgs) Handles MenuItemAggiungiElemento.Click
        Dim SwOut As Boolean

        If SIDTipoProblema2_internal = GUID_NULLO Then
            ' Level 1 uses a different picker from levels 2 and 3, and passes the search type
            ' TipoRicerca.CERCA_HARDWARE.
            Dim FormElementi As New FormListaAggiungiElementoAutorizzatoTuttiGliElementi

            ' la form riceve il guid nullo per il tipo di problema2 ed il tipo di ricerca impostata 
            ' su "CERCA_HARDWARE"
            SwOut = FormElementi.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, TipoRicerca.CERCA_HARDWARE, _
                                                   SIDOrganizzazione_internal, _
                                                   SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)
            ' A False result from the dialog leaves the grid untouched, with no database round
            ' trip.
            If SwOut Then
                CaricaTipiProblema1OggettiHardwareAutorizzati()
            End If
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            ' Levels 2 and 3 share this picker. The level is passed to it implicitly through the
            ' three problem-type keys.
            Dim FormElementi As New FormListaAggiungiOggettoHardwareEreditato

            SwOut = FormElementi.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
                                                   SIDOrganizzazione_internal, _
                                                   SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)
            If SwOut Then
                CaricaTipiProblema2OggettiHardwareAutorizzati()
            End If
        Else
            Dim FormElementi As New FormListaAggiungiOggettoHardwareEreditato

            SwOut = FormElementi.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
                                                   SIDOrganizzazione_internal, _
                                                   SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)
            ' Reloads the level 3 list after the dialog reports a change.
            If SwOut Then
                CaricaTipiProblema3OggettiHardwareAutorizzati()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deletes the authorization of the selected row, after confirmation, from the table of the
    ''' current level. On success it drops the row locally without reloading.
    ''' </summary>
    Private Sub MenuItemRimuoviElemento_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemRimuoviElemento.Click
        Dim IndiceRiga As Integer
        Dim SIDHardware As Guid = GUID_NULLO
        Dim sp1 As New SP(ConnectionTimeOut_internal)

        ' A row must be selected. CellMouseDown normally selects the row the user clicked on.
        IndiceRiga = GrigliaDati.SelectedRows(0).Index
        If IndiceRiga >= 0 And IndiceRiga < GrigliaDati.Rows.Count Then
            ' The hardware key comes from the row's Tag, set by the row helpers. For the virtual
            ' row this key is GUID_NULLO, so the sentinel record is the one targeted.
            SIDHardware = CType(GrigliaDati.Rows(IndiceRiga).Tag, PuntatoreOggettoHardware).SIDHardware

            ' Nothing is removed, in the database or in the grid, unless the user answers Yes.
            If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, My.Resources.Attenzione) = MsgBoxResult.Yes Then
                ' rimuove l'elemento indicato dalla tabella degli oggetti hardware autorizzati
                If SIDTipoProblema2_internal = GUID_NULLO Then
                    ' rimuove l'elemento indicato alla tabella "TipiProblema1OggettiHardwareAutorizzati"
                    sp1.SPTipoProblema1RimuoviOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDHardware)
                ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
                    ' rimuove l'elemento indicato alla tabella "TipiProblema2OggettiHardwareAutorizzati"
                    sp1.SPTipoProblema2RimuoviOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDHardware)
                Else
                    ' rimuove l'elemento indicato alla tabella "TipiProblema3OggettiHardwareAutorizzati"
                    sp1.SPTipoProblema3RimuoviOggettoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal, SIDHardware)
                End If
                ' The branch check is shared by all three levels, because each remove call reports
                ' its outcome through the same sp1 properties.
                If sp1.ErroreProcedura Then
                    MsgBox(sp1.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
                Else
                    ' After success only the selected grid row is removed, without querying the
                    ' database again, so the rest of the list keeps its current order.
                    MsgBox(My.Resources.Elemento_rimosso_correttamente, MsgBoxStyle.Exclamation, My.Resources.Attenzione)
                    'rimuove la riga nella tabella
                    GrigliaDati.Rows.Remove(GrigliaDati.SelectedRows(0))
                End If
            End If
        End If
    End Sub

    Private Sub MenuItemAggiornaTabella_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemAggiornaTabella.Click

    End Sub
End Class
