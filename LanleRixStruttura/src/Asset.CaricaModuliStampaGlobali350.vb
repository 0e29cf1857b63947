' Fills a tree branch with the global print templates of one TipoModulo, meaning ModuliStampa rows
' whose SIDOrganizzazione is GUID_NULLO, as part of the Asset user control. Both methods follow
' the same path. They read the server, database, configuration and version from the parent node's
' Tag and remove any access-denied children left by an earlier load. They then open a connection
' and query the templates ordered by description, and for each row either rename the child whose
' SIDModuloStampa matches or add a new child that carries the same connection context. One method
' keeps only the first row, while the other reads every row, drives the progress bar from a count
' query and descends into each template. Failure to connect shows a message box, and a failed
' query adds a red access-denied child that the next load removes.
Imports LanleRix.StoredProcedures
Imports LanleRix.Forms.MessageBox
Imports LanleRix.Forms.GestioneErroriSQL
Imports LanleRix.ModuliStampa
Imports LanleRix.IconeHardware
Imports LanleRix.Registry.GestioneSistema
Imports System.Drawing.Printing
Imports LanleRix.Registry

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Loads only the first global print template of the given type, in description order. It
    ''' renames the matching child of NodoPadre or adds a new one. NodoPadre.Tag is late-bound and
    ''' must expose NomeServer, NomeDataBase, ConfigurazioneLanleRix and VersioneDataBase.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobaliPrimoValore350(ByRef NodoPadre As TreeNode, ByVal TipoModulo As TipoModulo)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim NumeroNodo As Int64
        Dim UltimoNodo As Int64
        Dim CreaNodo As Boolean
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        ' Initialising a Boolean with Nothing gives False, so both flags start cleared and are set
        ' only by the Catch blocks below.
        Dim ErroreOpenConnection As Boolean = Nothing
        Dim ErroreExecuteReader As Boolean = Nothing
        Dim DescrizioneErrore As String = ""
        Dim StringaSQL As String
        Dim SIDModuloStampa As Guid
        Dim DescrizioneModuloStampa As String
        ' SP builds the connection string from server and database name, using the control's
        ' ConnectionTimeOut_internal.
        Dim sp As New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Cancellazione del Nodo "Dummy"
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The For bounds are evaluated once, so removing children inside the loop does not
            ' change how many times it runs. The next sibling is captured before Remove, so the
            ' walk can continue after the current node is gone. The index check stops NodoCorrente
            ' from moving past the last child.
            NodoCorrente = NodoPadre.FirstNode
            UltimoNodo = NodoPadre.LastNode.Index
            For NumeroNodo = NodoPadre.FirstNode.Index To UltimoNodo
                Nodo = NodoCorrente
                If NumeroNodo <> UltimoNodo Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                ' Only children tagged AccessoAiDatiNegato are removed, so template nodes from a
                ' previous load stay and are matched again below instead of being duplicated.
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoAiDatiNegato Then
                    Nodo.Remove()
                End If
            Next
        End If

        'Connessione al Database
        Connessione = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            ' An open failure is only recorded here, and it is reported by the MsgBox in the outer
            ' Else branch with the exception's message appended.
            Connessione.Open()
        Catch Errore As Exception
            ErroreOpenConnection = True
            DescrizioneErrore = Errore.Message
        End Try

        If Not ErroreOpenConnection Then
            ' The Finally of this Try closes the connection whether the query and tree updates
            ' succeed or throw.
            Try
            StringaSQL = "Select SIDModuloStampa, DescrizioneModuloStampa"
            StringaSQL &= " from ModuliStampa"
            StringaSQL &= " where TipoModulo = @TipoModulo"
            StringaSQL &= "   and SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= " order by DescrizioneModuloStampa"
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@TipoModulo", CInt(TipoModulo))
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", GUID_NULLO.ToString)
            Try
                Dati = Comando.ExecuteReader
            Catch Errore As Exception
                ErroreExecuteReader = True
                DescrizioneErrore = Errore.Message
            End Try

            ' When the query fails, control goes to the Else below, which adds a red access-denied
            ' child instead of template nodes.
            If Not ErroreExecuteReader Then
                With Dati
                    ' Only one Read is made, so only the first template by description is loaded.
                    ' With no rows the branch is left with only its surviving children.
                    If .HasRows Then
                        .Read()
                        SIDModuloStampa = .GetGuid(0)
                        DescrizioneModuloStampa = Trim(.GetString(1))
                        NodoCorrente = NodoPadre.FirstNode
                        CreaNodo = False
                        ' With no children there is nothing to match, so the node is added
                        ' directly without scanning for an existing SIDModuloStampa.
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                            ' Each of the seven TipoModulo values listed maps to one
                            ' TipoNodoAlberoStruttura kind for the new node's Tag. The property
                            ' assignments that follow rely on the Tag set here.
                            Select Case TipoModulo
                                Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto)
                                Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaVendita)
                                Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaDDT)
                                Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaPA)
                                Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaEtichette)
                                Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGenerici)
                                Case TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaSconosciuto)
                            End Select
                            ' The new child gets the same Tag properties this method reads from
                            ' NodoPadre, so it can later serve as a parent node for the same kind
                            ' of loading.
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            Nodo.Tag.VersioneDataBase = VersioneDataBase
                            Nodo.Tag.SIDOrganizzazione = GUID_NULLO
                            Nodo.Tag.SIDModuloStampa = SIDModuloStampa
                            ' IndexOfKey looks up the icon by key in the shared dynamic image
                            ' list. It gives -1 if the key is absent.
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                        Else
                            ' Scans every child and compares GUIDs by their string form. The loop
                            ' does not stop at a match, so every child with that SIDModuloStampa
                            ' is renamed and Nodo ends on the last one.
                            For NumeroNodo = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.SIDModuloStampa.ToString = SIDModuloStampa.ToString Then
                                    CreaNodo = True
                                    Nodo = NodoCorrente
                                    Nodo.Text = DescrizioneModuloStampa
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next
                            ' CreaNodo is True when an existing child was found and renamed, so a
                            ' new child is added only when no match exists.
                            If Not CreaNodo Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                Select Case TipoModulo
                                    Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto)
                                    Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaVendita)
                                    Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaDDT)
                                    Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaPA)
                                    Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaEtichette)
                                    Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGenerici)
                                    Case TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                        Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaSconosciuto)
                                End Select
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                Nodo.Tag.VersioneDataBase = VersioneDataBase
                                Nodo.Tag.SIDOrganizzazione = GUID_NULLO
                                Nodo.Tag.SIDModuloStampa = SIDModuloStampa
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                            End If
                        End If
                    End If
                End With
            Else
                ' The access-denied child added here is exactly what the cleanup loop at the start
                ' of the next call removes.
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Drawing.Color.Red
                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoAiDatiNegato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
            End If
            Finally
            Connessione.Close()
            End Try
        Else
            ' Only a connection failure reaches this branch, and the tree is left with just the
            ' children that survived the cleanup.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

    End Sub

    ''' <summary>
    ''' Loads every global print template of the given type under NodoPadre. For each one it reuses
    ''' or adds a child and then hands that child to CaricaModuliStampaGlobaliPaginePrimoValore350.
    ''' NodoPadre.Tag is used late-bound and must expose NodoAperto, NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and VersioneDataBase.
    ''' </summary>
    Private Sub CaricaModuliStampaGlobali350(ByRef NodoPadre As TreeNode, ByVal TipoModulo As TipoModulo)
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim NumeroNodo As Int64
        Dim UltimoNodo As Int64
        Dim CreaNodo As Boolean
        Dim NodoCorrente As TreeNode
        Dim Connessione As SqlClient.SqlConnection
        Dim Comando As SqlClient.SqlCommand
        Dim Dati As SqlClient.SqlDataReader = Nothing
        Dim ErroreOpenConnection As Boolean = Nothing
        Dim ErroreExecuteReader As Boolean = Nothing
        Dim DescrizioneErrore As String = ""
        Dim StringaSQL As String
        Dim SIDModuloStampa As Guid
        Dim DescrizioneModuloStampa As String
        Dim NumeroModuli As Int64
        Dim ConteggioProgressBar As Boolean
        Dim sp As New SP(ConnectionTimeOut_internal)

        ' The parent is flagged as opened before any loading takes place, so the flag is set even
        ' when the connection or a query later fails.
        NodoPadre.Tag.NodoAperto = True
        ' The hourglass cursor and Albero.BeginUpdate are paired with MostraCursoreDefault and
        ' EndUpdate in the outer Finally, so the tree is repainted once and the cursor is restored
        ' on every exit path.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()
        Try

        ' Late-bound access: a Tag without these members fails at run time, and the outer Finally
        ' still restores the tree and cursor.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = CType(NodoPadre.Tag.ConfigurazioneLanleRix, ConfigurazioneLanleRix)
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Cancellazione del Nodo "Dummy"
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            UltimoNodo = NodoPadre.LastNode.Index
            For NumeroNodo = NodoPadre.FirstNode.Index To UltimoNodo
                Nodo = NodoCorrente
                If NumeroNodo <> UltimoNodo Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If Nodo.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoAiDatiNegato Then
                    Nodo.Remove()
                End If
            Next
        End If

        'Connessione al Database
        Connessione = New SqlClient.SqlConnection(sp.StringaConnessione(NomeServer, NomeDataBase))

        Try
            Connessione.Open()
        Catch Errore As Exception
            ErroreOpenConnection = True
            DescrizioneErrore = Errore.Message
        End Try

        If Not ErroreOpenConnection Then
            ' The count query runs only when a progress bar is attached. Its result becomes the
            ' bar's Maximum, so the bar can advance once per template read.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConteggioProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL &= " from ModuliStampa"
                StringaSQL &= " where TipoModulo = @TipoModulo"
                StringaSQL &= "   and SIDOrganizzazione = @SIDOrganizzazione"
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@TipoModulo", CInt(TipoModulo))
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", GUID_NULLO.ToString)
                Try
                    Dati = Comando.ExecuteReader
                Catch Errore As Exception
                    ErroreExecuteReader = True
                    DescrizioneErrore = Errore.Message
                End Try
                If Not ErroreExecuteReader Then
                    With Dati
                        If .HasRows Then
                            .Read()
                            ' COUNT(*) is returned as an int, so GetInt32 reads it. For example, a
                            ' count of 3 sets Maximum to 3, and the loop below then sets Value to
                            ' 1, 2 and 3.
                            NumeroModuli = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroModuli
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The count reader is closed before the second command runs on the same
                        ' connection.
                        .Close()
                    End With
                Else
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoAiDatiNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                End If
            Else
                ' Without a progress bar the count is skipped. Clearing the error flag lets the
                ' template query below run.
                ConteggioProgressBar = False
                ErroreExecuteReader = False
            End If

            If Not ErroreExecuteReader Then
                If ConteggioProgressBar Then
                    ' NumeroNodo is reused here as the progress counter, starting from 0.
                    NumeroNodo = 0
                    ProgressBarCaricamentoDati_internal.Value = NumeroNodo
                End If

                StringaSQL = "Select SIDModuloStampa, DescrizioneModuloStampa"
                StringaSQL &= " from ModuliStampa"
                StringaSQL &= " where TipoModulo = @TipoModulo"
                StringaSQL &= "   and SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= " order by DescrizioneModuloStampa"
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@TipoModulo", CInt(TipoModulo))
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", GUID_NULLO.ToString)
                Try
                    Dati = Comando.ExecuteReader
                Catch Errore As Exception
                    ErroreExecuteReader = True
                    DescrizioneErrore = Errore.Message
                End Try

                If Not ErroreExecuteReader Then
                    With Dati
                        If .HasRows Then
                            ' Unlike the single-row loader, this loop reads every row in
                            ' description order and updates or adds one child per template.
                            Do While .Read()
                                If ConteggioProgressBar Then
                                    NumeroNodo += 1
                                    ' The guard keeps Value within Maximum if more rows are read
                                    ' than were counted, since a Value above Maximum raises an
                                    ' exception.
                                    If NumeroNodo <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = NumeroNodo
                                    End If
                                End If
                                SIDModuloStampa = .GetGuid(0)
                                DescrizioneModuloStampa = Trim(.GetString(1))
                                NodoCorrente = NodoPadre.FirstNode
                                CreaNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                    Select Case TipoModulo
                                        Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto)
                                        Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaVendita)
                                        Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaDDT)
                                        Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaPA)
                                        Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaEtichette)
                                        Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGenerici)
                                        Case TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                            Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaSconosciuto)
                                    End Select
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    Nodo.Tag.VersioneDataBase = VersioneDataBase
                                    Nodo.Tag.SIDOrganizzazione = GUID_NULLO
                                    Nodo.Tag.SIDModuloStampa = SIDModuloStampa
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                Else
                                    ' A separate loop variable is used here because NumeroNodo is
                                    ' holding the progress counter, and reusing it would corrupt
                                    ' the bar's value. As before, every matching child is renamed
                                    ' and Nodo ends on the last match.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoCorrente.Tag.SIDModuloStampa.ToString = SIDModuloStampa.ToString Then
                                            CreaNodo = True
                                            Nodo = NodoCorrente
                                            Nodo.Text = DescrizioneModuloStampa
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    If Not CreaNodo Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneModuloStampa)
                                        Select Case TipoModulo
                                            Case TipoModulo.MODULO_STAMPA_TICKET_GENERICO
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFattureAcquisto)
                                            Case TipoModulo.MODULO_STAMPA_TICKET_OGGETTO_HARDWARE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaVendita)
                                            Case TipoModulo.MODULO_STAMPA_TICKET_POSTAZIONE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaDDT)
                                            Case TipoModulo.MODULO_STAMPA_TICKET_SERVIZIO_ENTERPRISE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaFatturaPA)
                                            Case TipoModulo.MODULO_STAMPA_OGGETTO_HARDWARE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaEtichette)
                                            Case TipoModulo.MODULO_STAMPA_POSTAZIONE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaGenerici)
                                            Case TipoModulo.MODULO_STAMPA_SERVIZIO_ENTERPRISE
                                                Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModuliStampaSconosciuto)
                                        End Select
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        Nodo.Tag.VersioneDataBase = VersioneDataBase
                                        Nodo.Tag.SIDOrganizzazione = GUID_NULLO
                                        Nodo.Tag.SIDModuloStampa = SIDModuloStampa
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA)
                                    End If
                                End If

                                ' Called once per row with the node just matched or created, after
                                ' its Tag is complete, so the callee can read the connection
                                ' context and SIDModuloStampa from that node.
                                CaricaModuliStampaGlobaliPaginePrimoValore350(Nodo, TipoModulo)

                            Loop
                        End If
                        ' The reader is closed whether or not it returned rows.
                        .Close()
                    End With
                Else
                    ' A failed template query leaves the branch with any children that survived
                    ' the cleanup plus this red node, which the next load removes.
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Drawing.Color.Red
                    Nodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoAiDatiNegato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_MODULO_STAMPA_VIETATO)
                End If
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' The outer Finally runs after a failure at any step. Connessione is checked for Nothing
        ' because it is assigned only after the cleanup loop.
        If Not Connessione Is Nothing Then Connessione.Close()
        ' The bar is hidden only if this call made it visible.
        If ConteggioProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

End Class
