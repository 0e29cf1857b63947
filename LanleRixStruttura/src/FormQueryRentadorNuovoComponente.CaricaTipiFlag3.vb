' Fills a tree of organisational structure on demand and turns a double-click on one of its nodes
' into a link with the group held by NodoPadre_internal. Expanding a node dispatches on the kind
' stored in its Tag to a loader. VersioneDataBase_internal chooses between the pre-3.5 and 3.5
' loaders. The flag-3 loaders shown here open their own connection from the server and database
' names carried in the parent node's Tag, query TipiFlag3 for the parent's organisation and merge
' the rows into the existing children by SIDFlag3. Each new child's Tag copies server, database
' and organisation from its parent, so deeper nodes can open their own connections and a
' double-click can pass these IDs to the stored procedures. A successful double-click sets
' EsitoForm_internal and closes the form.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures
Imports LanleRix.StoredProcedures.NuovoComponente
Imports LanleRix.Forms.InfoDataBaseLanleRix
Imports LanleRix.IconeHardware
Imports LanleRix.InitConnectionString
Imports LanleRix.Excel
Imports LanleRix.Registry
Imports System.Security.Principal

Imports System.Text
Imports System.ServiceProcess
Imports LanleRix.Informazioni.Inventario
Imports LanleRix.Report
Imports LanleRix.ModuliComuniEsterni


Partial Public Class FormQueryRentadorNuovoComponente

    Inherits System.Windows.Forms.Form


    'versione stored procedure database
    'ConnectionTimeOut
    'oggetto icone
    ' progress bar di caricamento dati in albero


    Private Sub Albero_BeforeExpand(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs) Handles Albero.BeforeExpand

        ' Built from the kind held in the expanded node's Tag; only that kind is read afterwards,
        ' to pick the loader.
        Dim TipoNodoSelezionato As TipoNodo

        ' Nodes with no Tag are left as they are, and any kind not listed below also loads
        ' nothing.
        If e.Node.Tag IsNot Nothing Then

            TipoNodoSelezionato = New TipoNodo(e.Node.Tag.TipoNodo)

            Select Case CObj(TipoNodoSelezionato).TipoNodo

                ' Organisation nodes and area nodes both expand into their areas.
                Case TipoNodoAlberoStruttura.Organizzazioni, TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_AREA

                    'Aree
                    CaricaAree(e.Node)

                Case TipoNodoAlberoStruttura.GruppiSupporto, TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_TECNICO

                    ' Before 3.5.0 support groups hang directly under the organisation; from 3.5.0
                    ' on the level starts with the first support-group type, then the second type,
                    ' then the groups, as the next two cases show.
                    If VersioneDataBase_internal < New Version(3, 5, 0) Then

                        'Gruppi Supporto
                        CaricaGruppiSupporto250(e.Node)

                    Else

                        'Tipi Gruppo di supporto
                        CaricaTipiGruppoSupporto1_350(e.Node)

                    End If

                ' First-level type nodes expand into second-level types, a level that exists only
                ' in the 3.5 layout.
                Case TipoNodoAlberoStruttura.TipiGruppoSupporto, TipoNodoAlberoStruttura.TN_TipoGruppoSupporto1, TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_1

                    'Gruppi supporto
                    CaricaTipiGruppoSupporto2_350(e.Node)

                Case TipoNodoAlberoStruttura.TIPO_GRUPPO_SUPPORTO_2, TipoNodoAlberoStruttura.TipoGruppoSupporto2

                    'Sottogruppi di supporto
                    CaricaGruppiSupporto350(e.Node)

                ' Group nodes expand into their operators, read with the loader that matches the
                ' database version.
                Case TipoNodoAlberoStruttura.TitolareOperatori, TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo, TipoNodoAlberoStruttura.GruppoSupportoAlbero

                    If VersioneDataBase_internal < New Version(3, 5, 0) Then

                        'Operatori
                        CaricaOperatori250(e.Node)

                    Else

                        'Operatori
                        CaricaOperatori350(e.Node)

                    End If

                Case TipoNodoAlberoStruttura.TitolareTipiFlag1, TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG1

                    'Tipi flag1
                    CaricaTipiFlag1(e.Node)

                Case TipoNodoAlberoStruttura.TitolareTipiFlag2, TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG2

                    'Tipi flag2
                    CaricaTipiFlag2(e.Node)

                ' CaricaTipiFlag3 merges into the existing children rather than clearing them, so
                ' expanding again refreshes descriptions without doubling nodes.
                Case TipoNodoAlberoStruttura.TitolareTipiFlag3, TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_FLAG3

                    'Tipi flag3
                    CaricaTipiFlag3(e.Node)

            End Select

        End If

    End Sub

    ''' <summary>
    ''' A double-click on a node of the kind the tree offers (an organisation, an area, a support
    ''' group or operator, a flag value) adds it to the group of NodoPadre and closes the dialog with
    ''' success. The root, the folders and the placeholders are not taken; an error of the procedure
    ''' is shown and the dialog stays open.
    ''' </summary>
    Private Sub Albero_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles Albero.NodeMouseDoubleClick
        Dim SP As New SP(ConnectionTimeOut_internal)
        ' Gruppo is the Tag of the group being edited and Nodo the Tag of the clicked node; both
        ' are read late-bound, so every property a case reads must exist on that kind of Tag.
        Dim Gruppo As Object = NodoPadre_internal.Tag, Nodo As Object = e.Node.Tag
        Select Case Nodo.TipoNodo
            ' Each case passes False as the third argument, the ID of the group matching the kind
            ' of node clicked, and the IDs the loaders stored in the clicked node's Tag.
            Case TipoNodoAlberoStruttura.TIPO_ORGANIZZAZIONE_MACROSISTEMA
                SP.SPQueryRentadorMacroOrganizzazioneComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDMacroOrganizzazione, Nodo.SIDOrganizzazione)
            Case TipoNodoAlberoStruttura.TN_Area
                SP.SPQueryRentadorRegioneComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDRegione, Nodo.SIDOrganizzazione, Nodo.SIDArea)
            Case TipoNodoAlberoStruttura.GruppoSupporto, TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo, TipoNodoAlberoStruttura.GruppoSupportoAlbero,
                 TipoNodoAlberoStruttura.OperatoreAlbero, TipoNodoAlberoStruttura.Person, TipoNodoAlberoStruttura.NodoOperatoreGruppiSupporto
                ' Operators of 3.5 carry their NT SID as the string BinaryToSQLString made of it.
                SP.SPQueryRentadorTecnicoComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDTecnico, Nodo.SIDOrganizzazione, Nodo.SIDTipoGruppoSupporto1, Nodo.SIDTipoGruppoSupporto2,
                                                                 Nodo.SIDGruppoSupporto, Nodo.SIDOperatore, New ModuliComuni.ModuliComuni(ConnectionTimeOut_internal).StringToBinary(Nodo.StringaSIDOperatoreNT))
            Case TipoNodoAlberoStruttura.NodoTipoFlag1, TipoNodoAlberoStruttura.TIPI_FLAG
                SP.SPQueryRentadorFlag1ComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDQGFlag1, Nodo.SIDOrganizzazione, Nodo.SIDFlag1)
            Case TipoNodoAlberoStruttura.TIPI_FLAG2
                SP.SPQueryRentadorFlag2ComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDQGFlag2, Nodo.SIDOrganizzazione, Nodo.SIDFlag2)
            Case TipoNodoAlberoStruttura.Flag3
                SP.SPQueryRentadorFlag3ComponenteCreaOModifica(NomeServer_internal, NomeDataBase_internal, False, Gruppo.SIDQGFlag3, Nodo.SIDOrganizzazione, Nodo.SIDFlag3)
            ' No procedure is called, so ErroreProcedura is never read and the dialog stays open
            ' without a message.
            Case Else
                Exit Sub
        End Select
        ' EsitoForm_internal records the success before the form closes.
        If SP.ErroreProcedura = False Then
            EsitoForm_internal = True
            Me.Close()
        Else
            MsgBox(SP.DescrizioneErrore, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End If
    End Sub

    ''' <summary>
    ''' Adds under NodoPadre the one flag-3 value of the parent's organisation whose SIDFlag3 is
    ''' FunzioniRentador.GUID_SISTEMA, the row that CaricaTipiFlag3 leaves out, or renames the child
    ''' that already carries that ID. A failed connection shows a message box and adds nothing; a
    ''' failed query adds a red ACCESSO_NEGATO placeholder instead. NodoPadre.Tag must carry
    ''' NomeServer, NomeDataBase and SIDOrganizzazione.
    ''' </summary>
    Private Overloads Sub CaricaTipiFlag3PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NuovoNodo As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader
        Dim ErroreLettura As Boolean
        Dim ErroreDatabaseVersioneNonCorretta As Boolean
        Dim MessaggioErrore As String

        Dim Stringa As String = ""

        Dim Ciclo As Integer

        ' SP is used here only to build the connection string.
        Dim SP As New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase

        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' In this method ErroreLettura marks a failed open and ErroreDatabaseVersioneNonCorretta a
        ' failed query; CaricaTipiFlag3 uses the two flags the other way round.
        Try

            Connessione.Open()

        Catch EX As Exception

            ErroreLettura = True
            MessaggioErrore = EX.Message

        End Try

        If Not ErroreLettura = True Then
            Try

            ' Only the first row returned is read, however many match.
            Stringa = "Select SIDFlag3, DescrizioneFlag3"
            Stringa = Stringa & " from TipiFlag3"
            Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
            Stringa = Stringa & "   and SIDFlag3 = @SIDFlag3"

            Comando = New SqlClient.SqlCommand(Stringa, Connessione)
            ' Both IDs are sent as their string form.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDFlag3", FunzioniRentador.GUID_SISTEMA.ToString)

            Try

                Lettore = Comando.ExecuteReader

            Catch EX As Exception

                ErroreDatabaseVersioneNonCorretta = True

            End Try

            If Not ErroreDatabaseVersioneNonCorretta = True Then

                With Lettore

                    ' With no matching row nothing is added and no placeholder appears.
                    If .HasRows = True Then

                        Dim Organizzazione_SIDFlag3 As Guid
                        Dim Organizzazione_DescrizioneFlag3 As String

                        Dim TornaNodo As TreeNode
                        Dim NodoTrovato As Boolean

                        .Read()

                        Organizzazione_SIDFlag3 = .GetGuid(0)
                        Organizzazione_DescrizioneFlag3 = Trim(.GetString(1))

                        ' TornaNodo walks the existing children by NextNode; the For counter only
                        ' fixes the number of steps, one per child from FirstNode.Index to
                        ' LastNode.Index.
                        TornaNodo = NodoPadre.FirstNode
                        NodoTrovato = False

                        If NodoPadre.FirstNode Is Nothing Then

                            NuovoNodo = NodoPadre.Nodes.Add(Organizzazione_DescrizioneFlag3)

                            ' The Tag keeps server, database and organisation from the parent so
                            ' the double-click handler can pass SIDOrganizzazione and SIDFlag3 to
                            ' SPQueryRentadorFlag3ComponenteCreaOModifica.
                            NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                            NuovoNodo.Tag.NomeServer = NomeServer
                            NuovoNodo.Tag.NomeDataBase = NomeDataBase
                            NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NuovoNodo.Tag.SIDFlag3 = Organizzazione_SIDFlag3

                            NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                        Else

                            For Ciclo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' IDs are compared by their text form, and the loop does not stop
                                ' on a match, so every child with that ID gets the new text.
                                If TornaNodo.Tag.SIDFlag3.ToString = Organizzazione_SIDFlag3.ToString Then

                                    NodoTrovato = True

                                    NuovoNodo = TornaNodo
                                    NuovoNodo.Text = Organizzazione_DescrizioneFlag3

                                End If

                                TornaNodo = TornaNodo.NextNode

                            Next Ciclo

                            If NodoTrovato = False Then

                                NuovoNodo = NodoPadre.Nodes.Add(Organizzazione_DescrizioneFlag3)

                                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                NuovoNodo.Tag.NomeServer = NomeServer
                                NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NuovoNodo.Tag.SIDFlag3 = Organizzazione_SIDFlag3

                                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                            End If

                        End If

                    End If

                End With

            Else

                ' A failed query becomes a red placeholder of kind Vuoto, which the double-click
                ' handler ignores.
                NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NuovoNodo.ForeColor = Drawing.Color.Red
                NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

            End If

            Finally
            ' Runs whether the query succeeded or not, since the connection was opened before this
            ' Try.
            Connessione.Close()
            End Try

        Else

            ' Reached only when Open failed; no node is added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Loads the flag-3 values of the parent's organisation, except the GUID_SISTEMA row, as
    ''' children of NodoPadre. Children already present with the same SIDFlag3 are kept and renamed,
    ''' and new values are appended. A progress bar, if the form has one, is sized by a count query
    ''' first. A failed connection gives a message box and a failed query a red ACCESSO_NEGATO
    ''' placeholder; in every case the tree is redrawn and the cursor restored.
    ''' </summary>
    Private Overloads Sub CaricaTipiFlag3(ByRef NodoPadre As TreeNode)

        Dim NuovoNodo As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As Integer
        Dim IndexProgressBarCaricamentoDati As Long
        Dim ProgressBarCaricamentoDatiAttiva As Boolean
        Dim TornaNodo As TreeNode
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Lettore As SqlClient.SqlDataReader
        Dim ErroreLettura As Boolean
        Dim ErroreDatabaseVersioneNonCorretta As Boolean
        Dim MessaggioErrore As String
        Dim NodoTrovato As Boolean
        Dim Ciclo As Integer

        Dim Stringa As String = ""

        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The parent is marked as loaded before any query, so the flag stays set even if loading
        ' fails.
        NodoPadre.Tag.NodoAperto = True

        Albero.Cursor = Cursors.WaitCursor

        ' BeginUpdate suspends redrawing while children are added; the Finally below always calls
        ' EndUpdate and resets the cursor, so an exception cannot leave the tree frozen with a
        ' wait cursor.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        Connessione = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        ' In this method ErroreDatabaseVersioneNonCorretta marks a failed open and ErroreLettura a
        ' failed query.
        Try

            Connessione.Open()

        Catch EX As Exception

            ErroreDatabaseVersioneNonCorretta = True
            MessaggioErrore = EX.Message

        End Try

        If Not ErroreDatabaseVersioneNonCorretta Then

            ' The count query runs only when a progress bar exists; without one both flags are
            ' cleared and the list query runs directly.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then

                ProgressBarCaricamentoDatiAttiva = True

                ProgressBarCaricamentoDati_internal.Visible = True

                'query sul numero di elementi da processare
                Stringa = "Select count(*) as NumeroRecord"
                Stringa = Stringa & " from TipiFlag3"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"

                ' Counts every value of the organisation, including the GUID_SISTEMA row that the
                ' list query leaves out.
                Comando = New SqlClient.SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)

                Try

                    Lettore = Comando.ExecuteReader

                Catch EX As Exception

                    ErroreLettura = True
                    MessaggioErrore = EX.Message

                End Try

                If Not ErroreLettura Then

                    With Lettore

                        If .HasRows = True Then

                            Dim NumeroRecord As Long

                            .Read()

                            ' count(*) comes back as an int, hence GetInt32; with 12 values the
                            ' bar runs from 0 to 12. If no row came back, Maximum stays 0.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord

                        Else

                            ProgressBarCaricamentoDati_internal.Maximum = 0

                        End If

                        ' The count reader must be closed before the list query, because a
                        ' SqlConnection without multiple active result sets allows only one open
                        ' reader.
                        .Close()

                    End With

                Else

                    ' A failed count query leaves ErroreLettura set, so the list query below is
                    ' skipped and this placeholder is the only result.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Drawing.Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            Else

                ProgressBarCaricamentoDatiAttiva = False
                ErroreLettura = False

            End If

            If Not ErroreLettura Then

                If ProgressBarCaricamentoDatiAttiva Then

                    ' The bar restarts at 0 on each expansion.
                    IndexProgressBarCaricamentoDati = 0
                    ProgressBarCaricamentoDati_internal.Value = IndexProgressBarCaricamentoDati

                End If

                'selezione
                Stringa = "Select SIDFlag3, DescrizioneFlag3"
                Stringa = Stringa & " from TipiFlag3"
                Stringa = Stringa & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The GUID_SISTEMA row is left out here; CaricaTipiFlag3PrimoValore is the loader
                ' that reads only that row.
                Stringa = Stringa & "   and SIDFlag3 <> @SIDFlag3"
                ' Rows come sorted by description, so an empty parent gets its children in
                ' alphabetical order, while children merged into existing nodes keep their old
                ' position.
                Stringa = Stringa & " order by DescrizioneFlag3"

                Comando = New SqlClient.SqlCommand(Stringa, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDFlag3", FunzioniRentador.GUID_SISTEMA.ToString)

                Try

                    Lettore = Comando.ExecuteReader

                Catch EX As Exception

                    ErroreLettura = True
                    MessaggioErrore = EX.Message

                End Try

                If Not ErroreLettura Then

                    With Lettore

                        If .HasRows = True Then

                            Dim Organizzazione_SIDFlag3 As Guid
                            Dim Organizzazione_DescrizioneFlag3 As String

                            While .Read()

                                If ProgressBarCaricamentoDatiAttiva Then

                                    IndexProgressBarCaricamentoDati = IndexProgressBarCaricamentoDati + 1

                                    ' Setting Value above Maximum would throw, and more rows than
                                    ' counted can arrive, for example if rows are added between
                                    ' the two queries. With Maximum 3 and 4 rows read, Value stops
                                    ' at 3.
                                    If IndexProgressBarCaricamentoDati <= ProgressBarCaricamentoDati_internal.Maximum Then

                                        ProgressBarCaricamentoDati_internal.Value = IndexProgressBarCaricamentoDati

                                    End If

                                End If

                                Organizzazione_SIDFlag3 = .GetGuid(0)
                                Organizzazione_DescrizioneFlag3 = Trim(.GetString(1))

                                ' Each row restarts the walk over all children, so n children and
                                ' m rows cost n times m comparisons.
                                TornaNodo = NodoPadre.FirstNode
                                NodoTrovato = False

                                If NodoPadre.FirstNode Is Nothing Then

                                    NuovoNodo = NodoPadre.Nodes.Add(Organizzazione_DescrizioneFlag3)

                                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                    NuovoNodo.Tag.NomeServer = NomeServer
                                    NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                    NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NuovoNodo.Tag.SIDFlag3 = Organizzazione_SIDFlag3

                                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)


                                Else

                                    For Ciclo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' Every child with a matching ID, compared as text, takes
                                        ' the new description.
                                        If TornaNodo.Tag.SIDFlag3.ToString = Organizzazione_SIDFlag3.ToString Then

                                            NodoTrovato = True

                                            NuovoNodo = TornaNodo
                                            NuovoNodo.Text = Organizzazione_DescrizioneFlag3

                                        End If

                                        TornaNodo = TornaNodo.NextNode

                                    Next Ciclo

                                    ' With children A (id 1) and B (id 2), a row with id 2 named
                                    ' Beta renames B to Beta, while a row with id 3 matches
                                    ' nothing and is appended after B.
                                    If NodoTrovato = False Then

                                        NuovoNodo = NodoPadre.Nodes.Add(Organizzazione_DescrizioneFlag3)

                                        NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag3)
                                        NuovoNodo.Tag.NomeServer = NomeServer
                                        NuovoNodo.Tag.NomeDataBase = NomeDataBase
                                        NuovoNodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NuovoNodo.Tag.SIDFlag3 = Organizzazione_SIDFlag3

                                        NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)

                                    End If

                                End If

                            End While

                        End If

                        .Close()

                    End With

                Else

                    ' A failed list query adds this placeholder next to any children already
                    ' present.
                    NuovoNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NuovoNodo.ForeColor = Drawing.Color.Red
                    NuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                    NuovoNodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NuovoNodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)

                End If

            End If

        Else

            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

        Finally
        ' Connessione is Nothing only if building the connection failed before assignment;
        ' otherwise it is closed whether loading succeeded or not.
        If Connessione IsNot Nothing Then Connessione.Close()
        ' The bar is hidden only if this call showed it, leaving the bar alone when the form has
        ' none.
        If ProgressBarCaricamentoDatiAttiva Then

            ProgressBarCaricamentoDati_internal.Visible = False

        End If

        Albero.EndUpdate()

        Albero.Cursor = Cursors.Default
        End Try

    End Sub

End Class
