' Builds the year level under an exit-room node of the structure tree. Each year is a distinct
' value of year(dbo.FNWorkstationLastMove) over the organization's workstations in room
' GUID_ROOM_USCITA, leaving out GUID_POSTAZIONE_CARICO and GUID_POSTAZIONE_SCARICO_250.
' CaricaAnniRoomUscitaPrimoValore adds only the earliest year, so the parent has a child, and
' therefore an expand button, without reading every year. CaricaAnniRoomUscita loads all years,
' reuses year nodes already present, and loads either all or only the first workstation of each
' year depending on NodoEspandi. Both methods take server, database and organization from the
' parent's Tag, copy them into each year node, and show a red access-denied node when a query
' fails.
Imports System
Imports Microsoft.VisualBasic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Xml.XPath

Imports System.Collections.Generic

Imports Microsoft.Win32

Imports LanleRix.ImageControls

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.ModuliComuni
Imports LanleRix.ModuliStampa

Partial Public Class SfogliaStruttura
    Inherits UserControl

#Region "Personalizzazione dell'albero"

#End Region

#Region "Caricamento dei valori nell'albero"

    '********************************************************************************
    '           ROUTINE PER VISUALIZZARE IL PRIMO VALORE DEL NODO PADRE
    '********************************************************************************
    ' NODOPADRE = Nodo padre 
    Private Sub CaricaAnniRoomUscitaPrimoValore(ByRef NodoPadre As TreeNode)

        ' nodoTemp ends up pointing at the year node that was created or found, or at the
        ' access-denied node when the query fails.
        Dim nodoTemp As New TreeNode

        ' ***************************************************************************************************
        '                                 COSTRUZIONE DEL SOTTOALBERO
        ' ***************************************************************************************************

        Dim CmndSQL, NomeServer_App, NomeDataBase_App As String

        CmndSQL = ""
        ' Tag is read late-bound, so whatever object it holds must expose NomeServer, NomeDataBase
        ' and SIDOrganizzazione; a missing member fails at run time, not at compile time.
        NomeServer_App = NodoPadre.Tag.NomeServer
        NomeDataBase_App = NodoPadre.Tag.NomeDataBase

        Dim ConnessioneDB As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim RecordSetSQL As SqlDataReader

        Dim SIDOrganizzazione_App As Guid = NodoPadre.Tag.SIDOrganizzazione

        ' Apro la connessione con il database
        Dim KO As Boolean
        Dim MessaggioErrore As String
        Dim Counter, AnnoScaricamento As Integer
        Dim nodoCorrente As TreeNode

        ' The connection string is built from the parent's server and database, so each
        ' organization node can point to its own database.
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_App, NomeDataBase_App))

        ' An Open failure is caught and turned into KO plus the message, which the Else branch at
        ' the end shows in a message box; nothing is added to the tree in that case.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            KO = True
            MessaggioErrore = ex.Message
        End Try

        If KO = False Then
            ' The query returns one row per distinct year in ascending order, so the first row
            ' read below is the earliest year; the organization and excluded GUIDs are inserted as
            ' quoted text from Guid.ToString.
            Try

            ' *******************************************
            ' Visualizzo l'anno di scaricamento
            ' *******************************************
            CmndSQL = "select distinct year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
            CmndSQL = CmndSQL & " from Postazioni"
            CmndSQL = CmndSQL & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_App.ToString & "'"
            CmndSQL = CmndSQL & "   and SIDRoom = " & "'" & ModuloFunzioni.GUID_ROOM_USCITA.ToString & "'"
            CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_CARICO.ToString & "'"
            CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
            CmndSQL = CmndSQL & " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
            CmndSQL = CmndSQL & " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"

            ComandoSQL = New SqlCommand(CmndSQL, ConnessioneDB)

            Try
                ' A failed ExecuteReader sets KO again, which leads to the access-denied node
                ' rather than the message box, because the connection itself did open.
                RecordSetSQL = ComandoSQL.ExecuteReader()
            Catch ex As Exception
                KO = True
                MessaggioErrore = ex.Message
            End Try

            If KO = False Then

                With RecordSetSQL

                    ' With no rows nothing is added and the parent keeps whatever children it
                    ' already had.
                    If .HasRows = True Then

                        .Read()
                        ' Only this first row is read; GetInt32 matches the int that YEAR returns.
                        AnnoScaricamento = .GetInt32(0)

                        ' From here KO is reused as a found flag: False means no child with this
                        ' year has been seen yet.
                        nodoCorrente = NodoPadre.FirstNode
                        KO = False

                        ' An empty parent needs no search, so the node is created directly.
                        If NodoPadre.FirstNode Is Nothing Then

                            nodoTemp = NodoPadre.Nodes.Add(AnnoScaricamento)
                            ' The key is the organization GUID text, then AU, then the year, so
                            ' the same year under two organizations gets distinct keys.
                            nodoTemp.Name = SIDOrganizzazione_App.ToString & "AU" & AnnoScaricamento
                            ' The new Tag marks the node as a year node and carries connection
                            ' data, organization and year; area, site, building and floor are set
                            ' to GUID_SISTEMA, the room to GUID_ROOM_USCITA and the workstation to
                            ' GUID_NULLO.
                            nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.AnnoScaricamento)
                            nodoTemp.Tag.NomeServer = NomeServer_App
                            nodoTemp.Tag.NomeDataBase = NomeDataBase_App
                            nodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione_App
                            nodoTemp.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                            nodoTemp.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                            nodoTemp.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                            nodoTemp.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                            nodoTemp.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA
                            nodoTemp.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                            nodoTemp.Tag.AnnoScaricamento = AnnoScaricamento
                            ' Impostazione immagini
                            nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            ' The closed-folder image is shown normally and the open-folder image
                            ' while the node is selected; IndexOfKey gives -1 for a key not in the
                            ' list.
                            nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                        Else

                            ' Scorro i nodi del sottoalbero finchè non trovo l'anno di scaricamento,
                            ' oppure finchè non ho letto tutti i nodi figli
                            For Counter = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' The loop runs once per child by following NextNode and does not
                                ' stop at a match, so if two children carry the same year the
                                ' later one ends up in nodoTemp; each child's Tag must expose
                                ' AnnoScaricamento.
                                If nodoCorrente.Tag.AnnoScaricamento = AnnoScaricamento Then

                                    ' Example: children for two years and a row matching the
                                    ' second one; the second pass sets KO, so no new node is added
                                    ' below.
                                    KO = True
                                    nodoTemp = nodoCorrente

                                    ' Aggiorno il testo del nodo corrente
                                    nodoTemp.Text = AnnoScaricamento

                                End If
                                ' Passo al nodo successivo
                                nodoCorrente = nodoCorrente.NextNode

                            Next Counter

                            ' a questo punto o ho trovato il nodo cercato oppure non c'è
                            If KO = False Then

                                ' Significa che ho cercato tra tutti i sottonodi e non ho trovato un nodo figlio
                                ' con lo stesso anno di scaricamento, ne creo uno nuovo
                                nodoTemp = NodoPadre.Nodes.Add(AnnoScaricamento)
                                ' A new year is appended after the existing children rather than
                                ' placed in order among them.
                                nodoTemp.Name = SIDOrganizzazione_App.ToString & "AU" & AnnoScaricamento
                                nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.AnnoScaricamento)
                                nodoTemp.Tag.NomeServer = NomeServer_App
                                nodoTemp.Tag.NomeDataBase = NomeDataBase_App
                                ' The organization is read from the parent's Tag here; it is the
                                ' same value already held in SIDOrganizzazione_App.
                                nodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                nodoTemp.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                                nodoTemp.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                                nodoTemp.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                                nodoTemp.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                                nodoTemp.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA
                                nodoTemp.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                                nodoTemp.Tag.AnnoScaricamento = AnnoScaricamento
                                ' Impostazione immagini
                                nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            End If

                        End If

                    End If

                End With

            Else

                ' Reached when the query fails, not when it returns no rows; its TipoNodo lets
                ' CaricaAnniRoomUscita find and remove it on a later full load.
                nodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                nodoTemp.ForeColor = Color.Red
                nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)

            End If

            ' Chiudo la connessione con il database
            Finally
            ' Only this Finally closes the connection, whether the tree work succeeded or threw;
            ' the reader is not closed separately in this routine.
            ConnessioneDB.Close()
            End Try

        Else
            ' Shown only when Open failed; the text joins localized resources with the exception
            ' message.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
            Return
        End If

    End Sub

    ' ********************************************************************************************************
    ' **                             ANNI DI SCARICAMENTO DI UNA ROOM USCITA                                    **
    ' **                                                                                                        **
    ' ** INPUT:                                                                                                 **
    ' **    NodoPadre = Nodo padre dell'anno di scaricamento cercato                                            **
    '*********************************************************************************************************
    Private Sub CaricaAnniRoomUscita(ByRef NodoPadre As TreeNode, ByRef NodoEspandi As TreeNode)

        ' For each row nodoTemp holds the year node created or reused, which is then passed on to
        ' load its workstations.
        Dim nodoTemp As TreeNode

        Dim CmndSQL, NomeServer_App, NomeDataBase_App As String

        CmndSQL = ""

        ' Counter serves both the removal loop and the per-row search; Indice fixes the last index
        ' before any child is removed.
        Dim Counter, Indice As Long
        Dim nodoCorrente, nodoDaCancellare As TreeNode

        Dim ConnessioneDB As SqlConnection
        Dim ComandoSQL As SqlCommand
        Dim RecordSetSQL As SqlDataReader

        Dim KO As Boolean
        Dim MessaggioErrore As String = ""
        Dim SIDOrganizzazione_App As Guid
        Dim AnnoScaricamento As Integer
        ' First counts the rows to set Maximum, then is reset and reused as the current progress
        ' value.
        Dim IndiceProgressBarCaricamentoDati As Long = 0
        ' Set only when a progress bar exists, and checked again in the Finally to hide it.
        Dim VisualizzaProgressBarCaricamentoDati As Boolean

        ' ***************************************************************************************************
        '                                 COSTRUZIONE DEL SOTTOALBERO
        ' ***************************************************************************************************

        NodoPadre.Tag.NodoAperto = True

        ' NodoAperto is already set on the parent above, before any loading, even if the
        ' connection later fails; BeginUpdate suspends repainting while nodes are removed and
        ' added.
        Albero.Cursor = Cursors.WaitCursor
        ' Every path below reaches EndUpdate and the cursor reset in the Finally at the end, which
        ' also runs when a read fails, so the tree is not left frozen with the wait cursor on.
        Albero.BeginUpdate()
        Try

        ' These reads are inside the Try, so an error from the late-bound Tag still reaches the
        ' Finally that restores the tree.
        NomeServer_App = NodoPadre.Tag.NomeServer
        NomeDataBase_App = NodoPadre.Tag.NomeDataBase
        SIDOrganizzazione_App = NodoPadre.Tag.SIDOrganizzazione

        ' Rimuovo il nodo specifico di "accesso vietato" (se presente)
        If Not NodoPadre.FirstNode Is Nothing Then
            ' Access-denied nodes left by an earlier failed load are removed first, so a
            ' successful reload does not keep them next to the years.
            nodoCorrente = NodoPadre.FirstNode
            ' The bound is taken once before any removal, and each pass steps nodoCorrente to the
            ' next sibling before the current node is removed, since a removed node has no
            ' siblings left to follow. Example: three children with the middle one access-denied;
            ' pass two steps to the third and then removes the middle, pass three checks the
            ' third.
            Indice = NodoPadre.LastNode.Index
            For Counter = NodoPadre.FirstNode.Index To Indice
                nodoDaCancellare = nodoCorrente
                ' On the last pass there is no next sibling, so nodoCorrente is left as is.
                If Counter <> Indice Then
                    nodoCorrente = nodoCorrente.NextNode
                End If
                ' Every existing child's Tag must expose TipoNodo for this check.
                If nodoDaCancellare.Tag.TipoNodo = TipoNodoAlberoStruttura.NodoAccessoNegato Then
                    nodoDaCancellare.Remove()
                End If
            Next Counter
        End If

        ' Apro la connessione con il database
        ConnessioneDB = New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_App, NomeDataBase_App))

        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            KO = True
            MessaggioErrore = ex.Message
        End Try

        ' Without a progress bar the counting query and the progress steps are skipped and the
        ' year query runs directly.
        If KO = False Then

            ' Verifico l'opportunità di gestire la visualizzazione del progress bar 
            If Not ProgressBarCaricamentoDati Is Nothing Then

                VisualizzaProgressBarCaricamentoDati = True

                ' Visualizzo la progress bar
                ProgressBarCaricamentoDati.Visible = True

                ' *******************************************
                ' Conto gli anni di scaricamento
                ' *******************************************
                CmndSQL = "select count(distinct year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))) as NumeroRecord"
                CmndSQL = CmndSQL & " from Postazioni"
                CmndSQL = CmndSQL & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_App.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDRoom = " & "'" & ModuloFunzioni.GUID_ROOM_USCITA.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_CARICO.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CmndSQL = CmndSQL & " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                CmndSQL = CmndSQL & " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"

                ' Because of the group by, the count query returns one row per distinct year, each
                ' holding 1, rather than a single total, so the rows are counted instead of read.
                ' Example: three distinct years give three rows and Maximum 3.
                ComandoSQL = New SqlCommand(CmndSQL, ConnessioneDB)

                Try
                    RecordSetSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    KO = True
                    MessaggioErrore = ex.Message
                End Try


                If KO = False Then

                    ' The reader is closed before the year query because a SqlConnection without
                    ' multiple active result sets allows only one open reader at a time.
                    With RecordSetSQL

                        If .HasRows = True Then
                            Do While .Read()
                                IndiceProgressBarCaricamentoDati += 1
                            Loop

                            ' la progress bar contiene il numero dei record da caricare
                            ProgressBarCaricamentoDati.Maximum = IndiceProgressBarCaricamentoDati

                        Else
                            ' With no rows Maximum is 0, so the guard in the year loop never moves
                            ' Value.
                            ProgressBarCaricamentoDati.Maximum = 0

                        End If

                        ' Chiudo il Recordset
                        .Close()

                    End With

                Else
                    ' If the count query fails KO stays True, the year query below is skipped and
                    ' only this access-denied node is added.
                    nodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoTemp.ForeColor = Color.Red
                    nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                End If

            Else
                VisualizzaProgressBarCaricamentoDati = False
                ' KO is already False here; setting it again keeps the year query below enabled.
                KO = False
            End If

            If KO = False Then

                If VisualizzaProgressBarCaricamentoDati = True Then

                    ' The counter restarts at zero so it now tracks rows read by the year query.
                    IndiceProgressBarCaricamentoDati = 0
                    ProgressBarCaricamentoDati.Value = IndiceProgressBarCaricamentoDati

                End If

                ' *******************************************
                ' Visualizzo l'anno di scaricamento
                ' *******************************************
                CmndSQL = "select year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                CmndSQL = CmndSQL & " from Postazioni"
                CmndSQL = CmndSQL & " where SIDOrganizzazione = " & "'" & SIDOrganizzazione_App.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDRoom = " & "'" & ModuloFunzioni.GUID_ROOM_USCITA.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_CARICO.ToString & "'"
                CmndSQL = CmndSQL & "   and SIDPostazione <> '" & ModuloFunzioni.GUID_POSTAZIONE_SCARICO_250.ToString & "'"
                CmndSQL = CmndSQL & " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
                CmndSQL = CmndSQL & " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"

                ' Same filter and grouping as the count query, so it returns the same rows in
                ' ascending year order, which fixes the order in which new year nodes are
                ' appended.
                ComandoSQL = New SqlCommand(CmndSQL, ConnessioneDB)

                Try
                    ' On failure the access-denied node is added below instead of any year.
                    RecordSetSQL = ComandoSQL.ExecuteReader()
                Catch ex As Exception
                    KO = True
                    MessaggioErrore = ex.Message
                End Try


                If KO = False Then
                    With RecordSetSQL

                        If .HasRows = True Then
                            Do While .Read()

                                If VisualizzaProgressBarCaricamentoDati = True Then
                                    IndiceProgressBarCaricamentoDati += 1
                                    ' Value is set only within Maximum, since ProgressBar throws
                                    ' when Value exceeds it; if a fourth row arrives with Maximum
                                    ' 3, Value stays at 3.
                                    If IndiceProgressBarCaricamentoDati <= ProgressBarCaricamentoDati.Maximum Then
                                        ProgressBarCaricamentoDati.Value = IndiceProgressBarCaricamentoDati
                                    End If
                                End If

                                AnnoScaricamento = .GetInt32(0)

                                nodoCorrente = NodoPadre.FirstNode
                                ' KO is reset for each row and reused as the found flag, so a
                                ' match on an earlier row does not block creation for the next
                                ' year.
                                KO = False

                                ' Same find-or-create logic as CaricaAnniRoomUscitaPrimoValore: a
                                ' year node placed earlier by that routine is found here and only
                                ' its text is refreshed, so the year is not listed twice.
                                If NodoPadre.FirstNode Is Nothing Then

                                    nodoTemp = NodoPadre.Nodes.Add(AnnoScaricamento)
                                    nodoTemp.Name = SIDOrganizzazione_App.ToString & "AU" & AnnoScaricamento
                                    nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.AnnoScaricamento)
                                    nodoTemp.Tag.NomeServer = NomeServer_App
                                    nodoTemp.Tag.NomeDataBase = NomeDataBase_App
                                    nodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    nodoTemp.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                                    nodoTemp.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                                    nodoTemp.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                                    nodoTemp.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                                    nodoTemp.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA
                                    nodoTemp.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                                    nodoTemp.Tag.AnnoScaricamento = AnnoScaricamento
                                    ' Impostazione immagini
                                    nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                    nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                Else

                                    ' Scorro i nodi del sottoalbero finchè non trovo l'anno di scaricamento,
                                    ' oppure finchè non ho letto tutti i nodi figli
                                    For Counter = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                        ' The search covers all current children, including nodes
                                        ' added for earlier rows of this same reader.
                                        If nodoCorrente.Tag.AnnoScaricamento = AnnoScaricamento Then

                                            KO = True
                                            nodoTemp = nodoCorrente

                                            ' Aggiorno il testo del nodo corrente
                                            nodoTemp.Text = AnnoScaricamento

                                        End If

                                        ' Passo al nodo successivo
                                        nodoCorrente = nodoCorrente.NextNode

                                    Next Counter

                                    ' a questo punto o ho trovato il nodo cercato oppure non c'è
                                    If KO = False Then

                                        ' ne creo uno nuovo
                                        nodoTemp = NodoPadre.Nodes.Add(AnnoScaricamento)
                                        nodoTemp.Name = SIDOrganizzazione_App.ToString & "AU" & AnnoScaricamento
                                        nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.AnnoScaricamento)
                                        nodoTemp.Tag.NomeServer = NomeServer_App
                                        nodoTemp.Tag.NomeDataBase = NomeDataBase_App
                                        nodoTemp.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        nodoTemp.Tag.SIDArea = ModuloFunzioni.GUID_SISTEMA
                                        nodoTemp.Tag.SIDSito = ModuloFunzioni.GUID_SISTEMA
                                        nodoTemp.Tag.SIDBuilding = ModuloFunzioni.GUID_SISTEMA
                                        nodoTemp.Tag.SIDPiano = ModuloFunzioni.GUID_SISTEMA
                                        nodoTemp.Tag.SIDRoom = ModuloFunzioni.GUID_ROOM_USCITA
                                        nodoTemp.Tag.SIDPostazione = ModuloFunzioni.GUID_NULLO
                                        nodoTemp.Tag.AnnoScaricamento = AnnoScaricamento
                                        ' Impostazione immagini
                                        nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                        nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_APERTA)

                                    End If

                                End If


                                ' NodoEspandi picks the year to open; when it is Nothing no year
                                ' is expanded and every year gets only its first workstation.
                                If Not NodoEspandi Is Nothing Then
                                    ' The match is by year value, not by node identity, so
                                    ' NodoEspandi's Tag must expose AnnoScaricamento.
                                    If AnnoScaricamento = NodoEspandi.Tag.AnnoScaricamento Then

                                        ' seleziono il nodo puntatore
                                        nodoTemp.TreeView.SelectedNode = nodoTemp

                                        ' Carico tutte le postazioni contenute
                                        CaricaPostazioni(nodoTemp, NodoEspandi)

                                        ' apro il nodo
                                        nodoTemp.Expand()


                                    Else
                                        ' Other years get only their first workstation, enough to
                                        ' give them an expand button without loading all of them.
                                        CaricaPostazioniPrimoValore(nodoTemp)
                                    End If
                                Else
                                    CaricaPostazioniPrimoValore(nodoTemp)
                                End If

                            Loop
                        End If

                        ' Chiudo il Recordset
                        .Close()

                    End With
                Else

                    ' Reached only when the year query itself fails.
                    nodoTemp = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    nodoTemp.ForeColor = Color.Red
                    nodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.NodoAccessoNegato)
                    nodoTemp.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                    nodoTemp.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_CARTELLA_VIETATA)

                End If

            End If

        Else
            ' Reports an Open failure; the Finally below still runs after the modal box is closed,
            ' restoring the tree.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' ConnessioneDB is still Nothing if an exception came before it was created, for example
        ' while reading the parent's Tag.
        If Not ConnessioneDB Is Nothing Then ConnessioneDB.Close()

        ' Hidden only if this call showed it.
        If VisualizzaProgressBarCaricamentoDati = True Then
            ' Nascondo la progress bar
            ProgressBarCaricamentoDati.Visible = False
        End If


        Albero.EndUpdate()

        Albero.Cursor = Cursors.Default
        End Try

    End Sub

#End Region
End Class
