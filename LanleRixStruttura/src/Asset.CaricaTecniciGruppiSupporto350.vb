' Fills the Asset control's TreeView from a SQL Server database one level at a time: a technician
' node gets its support groups, and each group node then gets its operators. Each node's Tag
' object carries the server, database, configuration, version and identifying GUIDs. Each loader
' reads these late-bound from the parent's Tag and copies them, plus the row's own keys, onto
' every child it creates, so the next level can query from that child alone. Children that already
' exist are matched by GUID and only renamed, so repeated loads add no duplicates. A failed query
' becomes a red access-denied child, a failed connection becomes a message box, and a Finally
' block closes reader and connection once the connection object exists.
Imports LanleRix.Struttura.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports System.Security
Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "*** Controlli interni ***"

#End Region

#Region "*** Delegate per eventi (non visuali) ***"
#End Region


#Region "Gestione albero (per componenti navigazione)"

    ''' <summary>
    ''' Fills NodoPadre with the support groups of the technician in its Tag, filtered by
    ''' organization and by both support group types. Existing group children are renamed in place,
    ''' missing ones are added, and each group then gets its operators loaded. NodoPadre.Tag is read
    ''' late-bound and must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase, SIDTecnico, SIDOrganizzazione, SIDTipoGruppoSupporto1 and
    ''' SIDTipoGruppoSupporto2.
    ''' </summary>
    Private Sub CaricaTecniciGruppiSupporto350(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Placeholder instance only: each path that reads ObjNodo assigns it first, to a scanned
        ' child, an added child or a matched existing child.
        Dim ObjNodo As New TreeNode

        Dim NomeServer As String, NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        ' iIndice is first the child index during marker removal and later the progress counter.
        ' iNumeroRecord first holds the last child index and is later reused as the loop variable
        ' of the child scan.
        Dim iIndice As Int64, iNumeroRecord As Int64

        ' NodoGenerico walks the sibling chain of NodoPadre's children, and RicercaFiglio records
        ' whether the current row matched an existing child.
        Dim NodoGenerico As TreeNode
        Dim RicercaFiglio As Boolean
        '!!!!WarningBlock!!! Note that early binding to the SQL .NET provider may make the application unable to work on machines without the SQL Client provider installed.
        Dim cnAlbero As System.Data.SqlClient.SqlConnection

        '!!!!WarningBlock!!! Note that early binding to the SQL .NET provider may make the application unable to work on machines without the SQL Client provider installed.
        Dim cmAlbero As System.Data.SqlClient.SqlCommand
        ' Starts as Nothing so the Finally block can tell whether a reader was ever created.
        Dim drAlbero As System.Data.SqlClient.SqlDataReader = Nothing
        ' Error flag: failures of Open and ExecuteReader are caught and recorded here with their
        ' message. The flag then steers the later branches instead of the exception propagating.
        Dim check As Boolean = False
        Dim messaggioerrore As String = ""

        Dim sSQL As String

        ' Filter values copied from the parent's Tag and bound as query parameters. The read loop
        ' later overwrites GuidTecnico and GuidOrganizzazione with row values, which the WHERE
        ' clause makes equal to them.
        Dim GuidTecnico As Guid = GUID_NULLO
        Dim GuidOrganizzazione As Guid = GUID_NULLO
        Dim GuidTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim GuidTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim GuidGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String = ""

        Dim NumeroRecord As Int64
        ' True only when a progress bar is attached. It gates the count query, the bar updates and
        ' hiding the bar at the end.
        Dim LimitedDB As Boolean

        ' Used here only to build the connection string, with the control's connection timeout.
        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)


        ' ------------------------------------------------------------------------------
        ' Imposta l'oggetto NodoPadre come già aperto
        ' ------------------------------------------------------------------------------
        NodoPadre.Tag.NodoAperto = True

        ' ------------------------------------------------------------------------------
        ' Cambia il tipo di cursore
        ' ------------------------------------------------------------------------------
        RaiseEvent MostraCursoreClessidra()


        ' ------------------------------------------------------------------------------
        ' Congela il rendering del controllo TreeView
        ' ------------------------------------------------------------------------------
        Me.Albero.BeginUpdate()


        ' ------------------------------------------------------------------------------
        ' Aggiorna i valori di database e server
        ' ------------------------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        ' Tag is typed Object, so these member reads are resolved at run time, and CType converts
        ' the returned Object to the declared type.
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)


        ' ------------------------------------------------------------------------------
        ' Aggiorna SIDTecnico
        ' ------------------------------------------------------------------------------
        GuidTecnico = NodoPadre.Tag.SIDTecnico


        ' ------------------------------------------------------------------------------
        ' Aggiorna SIDOrganizzazione
        ' ------------------------------------------------------------------------------
        GuidOrganizzazione = NodoPadre.Tag.SIDOrganizzazione


        ' ------------------------------------------------------------------------------
        ' Aggiorna GuidTipoGruppoSupporto1
        ' ------------------------------------------------------------------------------
        GuidTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1

        ' ------------------------------------------------------------------------------
        ' Aggiorna GuidTipoGruppoSupporto2
        ' ------------------------------------------------------------------------------
        GuidTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2


        ' ------------------------------------------------------------------------------
        ' Sotto nodi, esistenza e cancellazione
        ' ------------------------------------------------------------------------------
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Removes earlier VuotoAlbero children, such as the red access-denied node this method
            ' adds after a failed query, so a reload starts without them. The next sibling is
            ' fetched before the current node can be removed, because a removed node no longer
            ' links to its siblings.
            NodoGenerico = NodoPadre.FirstNode
            ' The number of passes is fixed from the indices before any removal. For example,
            ' children at indices 0 to 2 give three passes even if the first one is removed.
            iNumeroRecord = NodoPadre.LastNode.Index
            For iIndice = NodoPadre.FirstNode.Index To iNumeroRecord
                ObjNodo = NodoGenerico
                ' On the last pass there is no next sibling to move to, so the cursor stays on the
                ' last child.
                If Not iIndice = iNumeroRecord Then
                    NodoGenerico = NodoGenerico.NextNode
                End If
                ' Only nodes whose Tag type is VuotoAlbero are removed; group nodes from earlier
                ' loads stay and are matched again below. Every child must have a Tag that exposes
                ' TipoNodo.
                If ObjNodo.Tag.TipoNodo = TipoNodoAlberoStruttura.VuotoAlbero Then
                    ObjNodo.Remove()
                End If
            Next
        End If


        ' ------------------------------------------------------------------------------
        ' Apre la connessione col database
        ' ------------------------------------------------------------------------------
        cnAlbero = New System.Data.SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))
        ' The outer Try/Finally runs the cleanup and UI restore after any exception the inner
        ' handlers do not catch, such as a failed late-bound Tag access or GetString on a NULL
        ' column.
        Try
        Try
            ' A failed Open is not rethrown: it sets check, and its message is shown in the
            ' message box at the end.
            cnAlbero.Open()
        Catch ex As Exception
            check = True
            messaggioerrore = ex.Message
        End Try


        ' ------------------------------------------------------------------------------
        ' Passa alle informazioni dai database
        ' ------------------------------------------------------------------------------
        If Not check Then

            ' ------------------------------------------------------------------------------
            ' Conta il numero di record
            ' ------------------------------------------------------------------------------
            If Not Me.ProgressBarCaricamentoDati_internal Is Nothing Then
                ' ------------------------------------------------------------------------------
                ' Inizializza la progress bar
                ' ------------------------------------------------------------------------------
                LimitedDB = True

                ' Progress mode: the bar is shown, and its Maximum comes from a separate count of
                ' distinct support groups taken before the rows are read.
                Me.ProgressBarCaricamentoDati_internal.Visible = True

                ' Counts distinct SIDGruppoSupporto values using the same joins and filters as the
                ' main select below. SQL Server requires a derived table to have an alias, hence
                ' TabellaFinta.
                sSQL = "select count(*) as NumeroRecord"
                sSQL = sSQL & " from (select distinct QueryRentadorTecniciComponenti.SIDGruppoSupporto"
                sSQL = sSQL & "         from QueryRentadorTecniciComponenti"
                sSQL = sSQL & "         inner join Organizzazioni"
                sSQL = sSQL & "           on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sSQL = sSQL & "         inner join GruppiSupporto"
                sSQL = sSQL & "           on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                sSQL = sSQL & "         where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                sSQL = sSQL & "           and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2) as TabellaFinta"

                '!!!!WarningBlock!!! Note that early binding to the SQL .NET provider may make the application unable to work on machines without the SQL Client provider installed.
                cmAlbero = New System.Data.SqlClient.SqlCommand(sSQL, cnAlbero)
                ' GUIDs are bound as parameters in string form, so the values never become part of
                ' the SQL text. SQL Server converts the strings when comparing them with the
                ' uniqueidentifier key columns.
                cmAlbero.Parameters.AddWithValue("@SIDTecnico", GuidTecnico.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDOrganizzazione", GuidOrganizzazione.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", GuidTipoGruppoSupporto1.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", GuidTipoGruppoSupporto2.ToString)
                Try
                    drAlbero = cmAlbero.ExecuteReader
                Catch ex As Exception
                    check = True
                    messaggioerrore = ex.Message
                End Try

                ' A failed count marks the parent with an access-denied node and skips the main
                ' select, because check stays True.
                If Not check Then

                    With drAlbero
                        If .HasRows = True Then
                            .Read()
                            ' count(*) yields a SQL int, so GetInt32 matches the column type. For
                            ' example, three distinct groups set Maximum to 3.
                            NumeroRecord = .GetInt32(0)
                            Me.ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ' Fallback for a count that returns no row, which leaves the bar with
                            ' a range of 0 to 0.
                            Me.ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before the next command runs on the same
                        ' connection. A SqlConnection without multiple active result sets allows
                        ' only one open reader.
                        .Close()

                    End With
                Else
                    ' The node is tagged VuotoAlbero so the removal step at the start of the next
                    ' load clears it.
                    ObjNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    ObjNodo.ForeColor = System.Drawing.Color.Red

                    ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VuotoAlbero)

                    ' IndexOfKey returns -1 when the key is not in the dynamic image list.
                    ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                End If
            Else
                ' Without a progress bar, the count query is skipped and the main select runs
                ' directly.
                LimitedDB = False
                check = False

            End If

            ' Reached with check False either after a successful count or when no progress bar
            ' exists.
            If Not check Then
                If LimitedDB Then
                    ' ------------------------------------------------------------------------------
                    ' Inizializza la progress bar
                    ' ------------------------------------------------------------------------------
                    iIndice = 0
                    ' Starts the bar at 0; each row read then adds one.
                    Me.ProgressBarCaricamentoDati_internal.Value = iIndice
                End If

                ' Main select: the same joins and filters as the count, without DISTINCT, ordered
                ' by group description. Nodes added during one load therefore follow description
                ' order after any existing children.
                sSQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                sSQL = sSQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                sSQL = sSQL & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
                sSQL = sSQL & "   GruppiSupporto.DescrizioneGruppoSupporto as DescrizioneGruppoSupporto"
                sSQL = sSQL & " from QueryRentadorTecniciComponenti"
                sSQL = sSQL & " inner join Organizzazioni"
                sSQL = sSQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                sSQL = sSQL & " inner join GruppiSupporto"
                sSQL = sSQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto)"
                sSQL = sSQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
                sSQL = sSQL & " order by GruppiSupporto.DescrizioneGruppoSupporto"

                '!!!!WarningBlock!!! Note that early binding to the SQL .NET provider may make the application unable to work on machines without the SQL Client provider installed.
                cmAlbero = New System.Data.SqlClient.SqlCommand(sSQL, cnAlbero)
                ' Parameters are bound again on the new command. The locals still hold the filter
                ' values here, because the read loop has not yet overwritten them.
                cmAlbero.Parameters.AddWithValue("@SIDTecnico", GuidTecnico.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDOrganizzazione", GuidOrganizzazione.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", GuidTipoGruppoSupporto1.ToString)
                cmAlbero.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", GuidTipoGruppoSupporto2.ToString)
                Try
                    drAlbero = cmAlbero.ExecuteReader
                Catch ex As Exception
                    check = True
                    messaggioerrore = ex.Message
                End Try

                If Not check Then

                    With drAlbero
                        ' With no rows, the parent keeps only the children left after marker
                        ' removal.
                        If .HasRows = True Then
                            ' ------------------------------------------------------------------------------
                            ' Loop per tutti i gruppisupporto trovati
                            ' ------------------------------------------------------------------------------
                            Do While .Read
                                If LimitedDB Then
                                    ' ------------------------------------------------------------------------------
                                    ' Incrementa la progress bar
                                    ' ------------------------------------------------------------------------------
                                    iIndice = iIndice + 1
                                    ' The count query counts distinct support groups, but this
                                    ' select returns one row for each matching row of
                                    ' QueryRentadorTecniciComponenti, so it can return more rows
                                    ' than Maximum. A ProgressBar throws when Value is set above
                                    ' Maximum, hence the guard. Example: with Maximum 3, counter
                                    ' values 4 and 5 are never assigned.
                                    If iIndice <= Me.ProgressBarCaricamentoDati_internal.Maximum Then
                                        Me.ProgressBarCaricamentoDati_internal.Value = iIndice
                                    End If
                                End If
                                ' The WHERE clause makes these two equal to the filter values, so
                                ' only the group key and description really change from row to
                                ' row.
                                GuidTecnico = .GetGuid(0)
                                GuidOrganizzazione = .GetGuid(1)
                                GuidGruppoSupporto = .GetGuid(2)
                                ' GetString throws on a NULL description. Nothing catches it here,
                                ' so it leaves through the outer Finally.
                                DescrizioneGruppoSupporto = Trim(.GetString(3))

                                ' The scan state is reset for each row. FirstNode and LastNode are
                                ' read again per row and include children added by earlier rows,
                                ' so a repeated group key finds the node added earlier and only
                                ' renames it.
                                NodoGenerico = NodoPadre.FirstNode
                                RicercaFiglio = False
                                ' ------------------------------------------------------------------------------
                                ' Loop per aggiornare GruppiSupporto che già esistono
                                ' ------------------------------------------------------------------------------
                                If NodoPadre.FirstNode Is Nothing Then
                                    ObjNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                                    ' The Tag type decides how this node is handled later. The
                                    ' members set below are the ones read here from the parent's
                                    ' Tag, plus SIDGruppoSupporto, so a later load from this node
                                    ' can read them the same way.
                                    ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TecnicoGruppiSupportoComponentiTecniciGruppoSupporto350)
                                    ' ------------------------------------------------------------------------------
                                    ' Stringa di connessione al database
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.NomeServer = NomeServer
                                    ObjNodo.Tag.NomeDataBase = NomeDatabase
                                    ' ------------------------------------------------------------------------------
                                    ' Indica se supporta SQL Express
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    ' ------------------------------------------------------------------------------
                                    ' Versione del database
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.VersioneDataBase = VersioneDataBase

                                    ' ------------------------------------------------------------------------------
                                    ' Guid del tecnico
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.SIDTecnico = GuidTecnico
                                    ' ------------------------------------------------------------------------------
                                    ' Guid dell'organizzazione
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.SIDOrganizzazione = GuidOrganizzazione
                                    ' ------------------------------------------------------------------------------
                                    ' Guid del TipoGruppoSupporto1
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.SIDTipoGruppoSupporto1 = GuidTipoGruppoSupporto1
                                    ' ------------------------------------------------------------------------------
                                    ' Guid del TipoGruppoSupporto2
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.SIDTipoGruppoSupporto2 = GuidTipoGruppoSupporto2
                                    ' ------------------------------------------------------------------------------
                                    ' Guid della GruppoSupporto corrispondente all'utente e tipo contatto
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.Tag.SIDGruppoSupporto = GuidGruppoSupporto

                                    ' ------------------------------------------------------------------------------
                                    ' Immagini
                                    ' ------------------------------------------------------------------------------
                                    ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Else
                                    ' ------------------------------------------------------------------------------
                                    ' Loop per aggiornare GruppiSupporto già esistenti
                                    ' ------------------------------------------------------------------------------
                                    For iNumeroRecord = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' Converts the late-bound Tag value to Guid before
                                        ' comparing it with the row key.
                                        If CType(NodoGenerico.Tag.SIDGruppoSupporto, Guid) = GuidGruppoSupporto Then
                                            RicercaFiglio = True
                                            ObjNodo = NodoGenerico
                                            ObjNodo.Text = DescrizioneGruppoSupporto
                                        End If
                                        ' After the last child NextNode is Nothing, but the loop
                                        ' ends before that value is used.
                                        NodoGenerico = NodoGenerico.NextNode
                                    Next
                                    ' ------------------------------------------------------------------------------
                                    ' Crea un nuovo GruppiSupporto non ancora esistente
                                    ' ------------------------------------------------------------------------------
                                    If Not RicercaFiglio Then
                                        ObjNodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                                        ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TecnicoGruppiSupportoComponentiTecniciGruppoSupporto350)
                                        ' ------------------------------------------------------------------------------
                                        ' Stringa di connessione al database
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.NomeServer = NomeServer
                                        ObjNodo.Tag.NomeDataBase = NomeDatabase
                                        ' ------------------------------------------------------------------------------
                                        ' Indica se supporta SQL Express
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        ' ------------------------------------------------------------------------------
                                        ' Versione del database
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.VersioneDataBase = VersioneDataBase

                                        ' ------------------------------------------------------------------------------
                                        ' Guid del tecnico
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.SIDTecnico = GuidTecnico
                                        ' ------------------------------------------------------------------------------
                                        ' Guid dell'organizzazione
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.SIDOrganizzazione = GuidOrganizzazione
                                        ' ------------------------------------------------------------------------------
                                        ' Guid del TipoGruppoSupporto1
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.SIDTipoGruppoSupporto1 = GuidTipoGruppoSupporto1
                                        ' ------------------------------------------------------------------------------
                                        ' Guid del TipoGruppoSupporto2
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.SIDTipoGruppoSupporto2 = GuidTipoGruppoSupporto2
                                        ' ------------------------------------------------------------------------------
                                        ' Guid della GruppoSupporto corrispondente all'utente e tipo contatto
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.Tag.SIDGruppoSupporto = GuidGruppoSupporto

                                        ' ------------------------------------------------------------------------------
                                        ' Immagini
                                        ' ------------------------------------------------------------------------------
                                        ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End If

                                ' ------------------------------------------------------------------------------
                                ' Carica gli elementi dell'entità 
                                ' ------------------------------------------------------------------------------
                                If ObjNodo.IsExpanded Then
                                    CaricaTecniciOperatori350(ObjNodo)
                                Else
                                    CaricaTecniciOperatori350PrimoValore(ObjNodo)
                                End If
                            Loop
                        End If
                        ' Closing here frees the connection for other commands; the Finally
                        ' repeats the Close without effect.
                        .Close()

                    End With
                Else
                    ' The same access-denied marker as for a failed count, here for a failed main
                    ' select.
                    ObjNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                    ObjNodo.ForeColor = System.Drawing.Color.Red

                    ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VuotoAlbero)

                    ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)

                End If

            End If

        Else
            ' ------------------------------------------------------------------------------
            ' Gestisce errore di connessione
            ' ------------------------------------------------------------------------------
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + messaggioerrore, , My.Resources.Attenzione)

        End If
        Finally
            ' Runs on every path. Close has no effect on an already closed reader or on a
            ' connection that never opened. Hiding the bar, EndUpdate (the pair of the earlier
            ' BeginUpdate, so the tree repaints once) and the default cursor event follow.
            If Not drAlbero Is Nothing Then drAlbero.Close()
            cnAlbero.Close()

        ' ------------------------------------------------------------------------------
        ' Progress bar
        ' ------------------------------------------------------------------------------
        If LimitedDB Then
            ' Hidden only when this call showed it.
            Me.ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' ------------------------------------------------------------------------------
        ' Ripristina il normale rendering del controllo TreeView
        ' ------------------------------------------------------------------------------
        Me.Albero.EndUpdate()

        ' ------------------------------------------------------------------------------
        ' Ripristina il cursore in default
        ' ------------------------------------------------------------------------------
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub


    ''' <summary>
    ''' Loads at most one operator under a support group node, querying the operators of the group
    ''' identified by SIDTecnico, SIDOrganizzazione and SIDGruppoSupporto in NodoPadre's Tag. It
    ''' reads only the first row in description order, then renames the child with the same operator
    ''' key or adds a new one. Unlike the group loader, it does not mark the node opened, freeze the
    ''' tree, change the cursor, drive a progress bar or remove VuotoAlbero children.
    ''' </summary>
    Private Sub CaricaTecniciOperatori250PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim ObjNodo As New TreeNode

        Dim NomeServer As String, NomeDatabase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version

        Dim iIndice As Integer

        Dim NodoGenerico As TreeNode
        Dim RicercaFiglio As Boolean
        Dim cnAlbero As System.Data.SqlClient.SqlConnection
        Dim cmAlbero As System.Data.SqlClient.SqlCommand
        Dim drAlbero As System.Data.SqlClient.SqlDataReader = Nothing
        Dim check As Boolean = False
        Dim messaggioerrore As String = ""

        Dim sSQL As String

        Dim GuidTecnico As Guid
        Dim GuidOrganizzazione As Guid
        Dim GuidGruppoSupporto As Guid
        Dim GuidOperatore As Guid
        Dim DescrizioneOperatore As String
        Dim LoginOperatore As String

        Dim sp As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)


        ' ------------------------------------------------------------------------------
        ' Aggiorna i valori di database e server
        ' ------------------------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        ' Late-bound reads from the group node's Tag; they are copied unchanged onto the operator
        ' node.
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBase = CType(NodoPadre.Tag.VersioneDataBase, Version)


        ' ------------------------------------------------------------------------------
        ' Apre la connessione col database
        ' ------------------------------------------------------------------------------
        cnAlbero = New System.Data.SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDatabase))
        ' The outer Try/Finally closes reader and connection on every path, including exceptions
        ' the inner handlers do not catch.
        Try
        Try
            cnAlbero.Open()
        Catch ex As Exception
            check = True
            messaggioerrore = ex.Message
        End Try


        ' ------------------------------------------------------------------------------
        ' Passa alle informazioni dai database
        ' ------------------------------------------------------------------------------
        If Not check Then
            sSQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            sSQL = sSQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            sSQL = sSQL & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
            sSQL = sSQL & "   QueryRentadorTecniciComponenti.SIDOperatore as SIDOperatore,"
            sSQL = sSQL & "   GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore,"
            ' suser_sname resolves the security identifier stored in SIDOperatoreNT to a login
            ' name and yields NULL when it cannot resolve it.
            sSQL = sSQL & "   suser_sname(GruppiSupportoOperatori.SIDOperatoreNT) as LoginOperatore"
            sSQL = sSQL & " from QueryRentadorTecniciComponenti"
            sSQL = sSQL & " inner join Organizzazioni"
            sSQL = sSQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            sSQL = sSQL & " inner join GruppiSupportoOperatori"
            sSQL = sSQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDOperatore = GruppiSupportoOperatori.SIDOperatore)"
            sSQL = sSQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            sSQL = sSQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"
            sSQL = sSQL & " order by GruppiSupportoOperatori.DescrizioneOperatore"

            cmAlbero = New System.Data.SqlClient.SqlCommand(sSQL, cnAlbero)
            ' The filter values are read late-bound straight from the Tag and bound in their
            ' string form.
            cmAlbero.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
            cmAlbero.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            cmAlbero.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
            Try
                drAlbero = cmAlbero.ExecuteReader
            Catch ex As Exception
                check = True
                messaggioerrore = ex.Message
            End Try

            ' A failed ExecuteReader is shown as a red child node, while a failed Open goes to the
            ' message box.
            If Not check Then
                With drAlbero
                    ' Only the first row is read, and Close discards the rest. An empty result
                    ' leaves the children untouched.
                    If .HasRows = True Then
                        ' ------------------------------------------------------------------------------
                        ' Legge il primo operatore trovato
                        ' ------------------------------------------------------------------------------
                        .Read()
                        ' The WHERE clause fixes the first three keys to the parent's values, so
                        ' only the operator key and the texts vary.
                        GuidTecnico = .GetGuid(0)
                        GuidOrganizzazione = .GetGuid(1)
                        GuidGruppoSupporto = .GetGuid(2)
                        GuidOperatore = .GetGuid(3)
                        DescrizioneOperatore = Trim(.GetString(4))
                        Try
                            ' A NULL login makes GetString throw; the catch puts a fixed marker in
                            ' its place instead of failing the load.
                            LoginOperatore = Trim(.GetString(5))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try
                        ' The display text is the description followed by the login in
                        ' parentheses. For example, description X with an unresolved login becomes
                        ' X (---\---).
                        DescrizioneOperatore = DescrizioneOperatore & " (" & LoginOperatore & ")"

                        ' Every existing child must expose SIDOperatore in its Tag, because the
                        ' scan below reads it from each one.
                        NodoGenerico = NodoPadre.FirstNode
                        RicercaFiglio = False
                        ' ------------------------------------------------------------------------------
                        ' Crea l'operatore se non esistono sotto nodi
                        ' ------------------------------------------------------------------------------
                        If NodoPadre.FirstNode Is Nothing Then
                            ' No children yet, so the operator node is created without a search.
                            ObjNodo = NodoPadre.Nodes.Add(DescrizioneOperatore)

                            ' Tagged with the operator node type and the full set of connection
                            ' data and keys. SIDOperatore is the value later loads under the same
                            ' group use for matching.
                            ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TecnicoGruppiSupportoComponentiTecniciOperatore250)
                            ' ------------------------------------------------------------------------------
                            ' Stringa di connessione al database
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.NomeServer = NomeServer
                            ObjNodo.Tag.NomeDataBase = NomeDatabase
                            ' ------------------------------------------------------------------------------
                            ' Indica se supporta SQL Express
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            ' ------------------------------------------------------------------------------
                            ' Versione del database
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.VersioneDataBase = VersioneDataBase

                            ' ------------------------------------------------------------------------------
                            ' Guid del tecnico
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.SIDTecnico = GuidTecnico
                            ' ------------------------------------------------------------------------------
                            ' Guid dell'organizzazione
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.SIDOrganizzazione = GuidOrganizzazione
                            ' ------------------------------------------------------------------------------
                            ' Guid della GruppoSupporto corrispondente all'utente e tipo contatto
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.SIDGruppoSupporto = GuidGruppoSupporto
                            ' ------------------------------------------------------------------------------
                            ' Guid dell'operatore
                            ' ------------------------------------------------------------------------------
                            ObjNodo.Tag.SIDOperatore = GuidOperatore

                            ' ------------------------------------------------------------------------------
                            ' Immagini
                            ' ------------------------------------------------------------------------------
                            ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                            ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                        Else
                            ' ------------------------------------------------------------------------------
                            ' Loop per aggiornare gli operatori già esistenti
                            ' ------------------------------------------------------------------------------
                            For iIndice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Compares the string forms of the late-bound Tag value and the
                                ' row key. All children are scanned and every match is renamed,
                                ' with ObjNodo ending on the last match.
                                If NodoGenerico.Tag.SIDOperatore.ToString = GuidOperatore.ToString Then
                                    RicercaFiglio = True
                                    ObjNodo = NodoGenerico
                                    ObjNodo.Text = DescrizioneOperatore
                                End If
                                NodoGenerico = NodoGenerico.NextNode
                            Next
                            ' ------------------------------------------------------------------------------
                            ' Crea un nuovo operatore non ancora esistente
                            ' ------------------------------------------------------------------------------
                            If Not RicercaFiglio Then
                                ' Appended with the same Tag contents as in the empty-parent
                                ' branch.
                                ObjNodo = NodoPadre.Nodes.Add(DescrizioneOperatore)

                                ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TecnicoGruppiSupportoComponentiTecniciOperatore250)
                                ' ------------------------------------------------------------------------------
                                ' Stringa di connessione al database
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.NomeServer = NomeServer
                                ObjNodo.Tag.NomeDataBase = NomeDatabase
                                ' ------------------------------------------------------------------------------
                                ' Indica se supporta SQL Express
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                ' ------------------------------------------------------------------------------
                                ' Versione del database
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.VersioneDataBase = VersioneDataBase

                                ' ------------------------------------------------------------------------------
                                ' Guid del tecnico
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.SIDTecnico = GuidTecnico
                                ' ------------------------------------------------------------------------------
                                ' Guid dell'organizzazione
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.SIDOrganizzazione = GuidOrganizzazione
                                ' ------------------------------------------------------------------------------
                                ' Guid della GruppoSupporto corrispondente all'utente e tipo contatto
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.SIDGruppoSupporto = GuidGruppoSupporto
                                ' ------------------------------------------------------------------------------
                                ' Guid dell'operatore
                                ' ------------------------------------------------------------------------------
                                ObjNodo.Tag.SIDOperatore = GuidOperatore

                                ' ------------------------------------------------------------------------------
                                ' Immagini
                                ' ------------------------------------------------------------------------------
                                ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                                ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE)
                            End If
                        End If
                    End If
                    ' Closed before the Finally; the second Close there has no effect.
                    .Close()

                End With
            Else
                ' A failed operator query leaves a red VuotoAlbero marker with the
                ' forbidden-operator icon. This method has no step that removes such markers.
                ObjNodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)

                ObjNodo.ForeColor = System.Drawing.Color.Red

                ObjNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.VuotoAlbero)

                ObjNodo.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                ObjNodo.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_OPERATORE_VIETATO)

            End If

        Else
            ' ------------------------------------------------------------------------------
            ' Gestisce errore di connessione
            ' ------------------------------------------------------------------------------
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " + messaggioerrore, , My.Resources.Attenzione)
        End If
        Finally
            ' Close has no effect on an already closed reader or on a connection that never
            ' opened.
            If Not drAlbero Is Nothing Then drAlbero.Close()
            cnAlbero.Close()
        End Try
    End Sub

#End Region


#Region "********************** Proprieta *************************"

#End Region


End Class
