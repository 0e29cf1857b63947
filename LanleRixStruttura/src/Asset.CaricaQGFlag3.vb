' Builds the asset-category level of the tree under a parent node and, under each category, at
' most one organization child read from the same SQL Server database. CaricaQGFlag3 takes server,
' database, configuration and version from the parent's Tag. It removes old access-denied
' placeholders and runs an optional count query to size the progress bar. It then reads the
' category list and calls CaricaQGFlag3OrganizzazioniPrimoValore once for each row, which opens
' its own connection. Tags are read and written late-bound, so each Tag must expose the members
' used at run time.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures.SP
Imports LanleRix.Forms.MenuContestuale
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.Registry.RegCU
Imports LanleRix.ModuliStampa.Stampa
Imports LanleRix.DBM.DB
Imports LanleRix.StoredProcedures.LanleRix
Imports LanleRix.IconeHardware.Icone
Imports LanleRix.StoredProcedures

Imports LanleRix.ImageControls.ImageControls
Imports LanleRix.Forms.DettaglioTab

Imports System.Net.Mail


Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region  "Definizione delle variabili"

#End Region

#Region  "Definizione degli eventi"

#End Region

#Region  "Definizione delle funzioni e delle procedure"
    ''' <summary>
    ''' Loads the asset categories under NodoPadre. The parent's Tag is read late-bound and must
    ''' expose NodoAperto, NomeServer, NomeDataBase, ConfigurazioneLanleRix and VersioneDataBase.
    ''' Existing category nodes are kept and refreshed by SIDQGFlag3, so calling this again does not
    ''' add duplicates.
    ''' </summary>
    Private Sub CaricaQGFlag3(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode

        Dim Server As String
        Dim Database As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' indice is first the counter of the cleanup loop and later the running count of rows read
        ' for the progress bar; it is reset to 0 before that second use.
        Dim indice As Long
        Dim numeroNodi As Long
        Dim indiceFratello As Long
        Dim NodoTemp As TreeNode
        Dim TrovatoNodo As Boolean

        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim ErroreAperturaConnessione As Boolean
        Dim ErroreAperturaRecordSet As Boolean
        Dim DescrizioneErrore As String
        Dim StringaSQL As String
        Dim NumeroRecord As Long
        Dim ProgressBarDaUsare As Boolean

        Dim SidQGFlag3 As Guid
        Dim DescrizioneQGFlag3 As String

        ' SP is used here only to build the connection string from server and database, with
        ' ConnectionTimeOut_internal.
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Set before any query runs, so the parent stays marked as opened even when the connection
        ' or a query fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' EndUpdate and MostraCursoreDefault run in the Finally block below, so the tree is
        ' unfrozen and the hourglass cleared on every path, errors included.
        Albero.BeginUpdate()
        Try

        'Recupero le informazioni relative al server e al database
        Server = NodoPadre.Tag.NomeServer
        Database = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi presenti
        If NodoPadre.FirstNode IsNot Nothing Then
            ' NodoTemp moves to the next sibling before NodoFiglio may be removed, because a
            ' removed node no longer has a NextNode. numeroNodi is the last index taken before any
            ' removal, so the loop runs once per original child. Example: children 0, 1, 2 with 1
            ' a placeholder: pass one visits 0, pass two removes 1 with NodoTemp already on the
            ' former 2, and pass three visits it.
            NodoTemp = NodoPadre.FirstNode
            numeroNodi = NodoPadre.LastNode.Index
            For indice = NodoPadre.FirstNode.Index To numeroNodi
                NodoFiglio = NodoTemp
                If indice <> numeroNodi Then
                    NodoTemp = NodoTemp.NextNode
                End If
                ' Only placeholders are removed; category nodes stay so the loop further down can
                ' refresh them in place, keeping their own children.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        'Apro la connessione
        Connessione = New SqlConnection(SP.StringaConnessione(Server, Database))
        Try
            Connessione.Open()
        Catch ex As Exception
            ' Errors are recorded rather than thrown; an open failure ends in the message box in
            ' the Else branch at the bottom.
            ErroreAperturaConnessione = True
            DescrizioneErrore = ex.Message
        End Try

        'Se non ci sono stati problemi nell'apertura della connessione
        If Not (ErroreAperturaConnessione) Then

            ' The progress bar is optional; without it the count query is skipped and the list
            ' query runs directly.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                ProgressBarDaUsare = True

                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count reads the same view as the list query, so Maximum matches the number
                ' of rows unless the data changes between the two queries.
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL += " from QueryRentadorQGFlag3"
                Cmd = New SqlCommand(StringaSQL, Connessione)
                Try
                    rs = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreAperturaRecordSet = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not (ErroreAperturaRecordSet) Then
                    With rs
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, which GetInt32 reads; the Else branch
                            ' covers a reader that reports no rows.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' When the count query fails, one red access-denied node is added and
                    ' ErroreAperturaRecordSet stays True, so the list query below is not run.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            Else
                ProgressBarDaUsare = False
                ' Cleared explicitly so the list query runs when there is no progress bar.
                ErroreAperturaRecordSet = False
            End If

            If Not (ErroreAperturaRecordSet) Then
                If ProgressBarDaUsare Then
                    indice = 0
                    ProgressBarCaricamentoDati_internal.Value = indice
                End If

                ' Ordered by description, so new category nodes are appended alphabetically;
                ' existing nodes keep their current position.
                StringaSQL = "Select SIDQGFlag3, DescrizioneQGFlag3"
                StringaSQL += " from QueryRentadorQGFlag3"
                StringaSQL += " order by DescrizioneQGFlag3"
                Cmd = New SqlCommand(StringaSQL, Connessione)
                Try
                    rs = Cmd.ExecuteReader()
                Catch ex As Exception
                    ErroreAperturaRecordSet = True
                    DescrizioneErrore = ex.Message
                End Try

                If Not (ErroreAperturaRecordSet) Then
                    With rs
                        If .HasRows Then
                            Do While .Read
                                If ProgressBarDaUsare Then
                                    indice = indice + 1
                                    ' The value is capped at Maximum because rows added after the
                                    ' count would push it past the bar's range. Example: Maximum 3
                                    ' and four rows give values 1, 2, 3, 3.
                                    If indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = indice
                                    End If
                                End If

                                'Leggo i valori dal record
                                SidQGFlag3 = .GetGuid(0)
                                ' A NULL description makes GetString throw; that exception is not
                                ' caught in this method and leaves it after the Finally block
                                ' runs.
                                DescrizioneQGFlag3 = Trim(.GetString(1))

                                NodoTemp = NodoPadre.FirstNode
                                TrovatoNodo = False
                                ' With no children there is nothing to match, so the node is added
                                ' directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneQGFlag3)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CategoriaAssetPerSerialNumber)
                                    NodoFiglio.Tag.NomeServer = Server
                                    NodoFiglio.Tag.NomeDataBase = Database
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDQGFlag3 = SidQGFlag3
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                Else
                                    ' The bounds are read again for each row, so nodes added for
                                    ' earlier rows are also compared. The scan does not stop at a
                                    ' match: if two siblings had the same SIDQGFlag3, the last one
                                    ' is the one refreshed.
                                    For indiceFratello = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The Guids are compared by their string form; every
                                        ' sibling's Tag must expose SIDQGFlag3.
                                        If NodoTemp.Tag.SIDQGFlag3.ToString = SidQGFlag3.ToString Then
                                            TrovatoNodo = True
                                            NodoFiglio = NodoTemp
                                            NodoFiglio.Text = DescrizioneQGFlag3
                                        End If
                                        NodoTemp = NodoTemp.NextNode
                                    Next
                                    If Not (TrovatoNodo) Then
                                        ' A new node copies the connection data from the parent so
                                        ' that the organization loader and later loads on this
                                        ' node can open their own connection.
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneQGFlag3)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.CategoriaAssetPerSerialNumber)
                                        NodoFiglio.Tag.NomeServer = Server
                                        NodoFiglio.Tag.NomeDataBase = Database
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDQGFlag3 = SidQGFlag3
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                    End If
                                End If
                                'Carico il primo nodo dell'organizzazione nel nodo corrente
                                CaricaQGFlag3OrganizzazioniPrimoValore(NodoFiglio)
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' When the list query fails, a red placeholder is added; the next call removes
                    ' it in the cleanup loop.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                End If
            End If

        Else
            ' When the connection fails, only a message box is shown and no placeholder node is
            ' added.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' rs stays Nothing when no query ran; the reader is closed before its connection.
        If rs IsNot Nothing AndAlso Not rs.IsClosed Then
            rs.Close()
        End If
        If Connessione IsNot Nothing Then
            Connessione.Close()
        End If

        ' The bar is hidden only when this method showed it.
        If ProgressBarDaUsare Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with the BeginUpdate before the Try, so redrawing resumes on every path.
        Albero.EndUpdate()

        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

    ''' <summary>
    ''' Adds or refreshes at most one organization child under a category node: the first, by
    ''' description, of the organizations linked to the node's SIDQGFlag3. The node's Tag must carry
    ''' NomeServer, NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and SIDQGFlag3.
    ''' </summary>
    Private Sub CaricaQGFlag3OrganizzazioniPrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode

        Dim Server As String
        Dim Database As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim indice As Integer
        Dim NodoTemp As TreeNode
        Dim TrovatoNodo As Boolean

        Dim Connessione As SqlConnection
        Dim Cmd As SqlCommand
        Dim rs As SqlDataReader
        Dim ErroreAperturaConnessione As Boolean
        Dim ErroreAperturaRecordSet As Boolean
        Dim DescrizioneErrore As String
        Dim StringaSQL As String

        Dim SidQGFlag3 As Guid
        Dim SidOrganizzazione As Guid
        Dim DescrizioneOrganizzazione As String

        Dim SP As New SP(ConnectionTimeOut_internal)

        'Recupero le informazioni relative al server e al database
        Server = NodoPadre.Tag.NomeServer
        Database = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Elimino eventuali nodi di accesso negato
        For indice = NodoPadre.Nodes.Count - 1 To 0 Step -1
            If NodoPadre.Nodes(indice).Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                NodoPadre.Nodes(indice).Remove()
            End If
        Next

        'Apro la connessione
        Connessione = New SqlConnection(SP.StringaConnessione(Server, Database))
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreAperturaConnessione = True
            DescrizioneErrore = ex.Message
        End Try

        'Se non ci sono stati problemi nell'apertura della connessione
        If Not (ErroreAperturaConnessione) Then

            Try
            StringaSQL = "Select QueryRentadorQGFlag3Componenti.SIDQGFlag3 as SIDQGFlag3,"
            StringaSQL += " QueryRentadorQGFlag3Componenti.SIDOrganizzazione as SIDOrganizzazione,"
            StringaSQL += " Organizzazioni.DescrizioneOrganizzazione as DescrizioneOrganizzazione"
            StringaSQL += " from QueryRentadorQGFlag3Componenti"
            StringaSQL += " inner join Organizzazioni"
            StringaSQL += "   on QueryRentadorQGFlag3Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StringaSQL += " where SIDQGFlag3 = @SIDQGFlag3"
            StringaSQL += " order by Organizzazioni.DescrizioneOrganizzazione"
            Cmd = New SqlCommand(StringaSQL, Connessione)
            ' The category key is passed as its string form through a parameter rather than
            ' concatenated into the SQL.
            Cmd.Parameters.AddWithValue("@SIDQGFlag3", NodoPadre.Tag.SIDQGFlag3.ToString)
            Try
                rs = Cmd.ExecuteReader()
            Catch ex As Exception
                ErroreAperturaRecordSet = True
                DescrizioneErrore = ex.Message
            End Try

            If Not (ErroreAperturaRecordSet) Then
                With rs
                    ' Only the first row is read and the rest are ignored. With no rows, no child
                    ' is added and the existing children are left unchanged.
                    If .HasRows Then
                        .Read()

                        'Leggo i valori dal record
                        SidQGFlag3 = .GetGuid(0)
                        SidOrganizzazione = .GetGuid(1)
                        DescrizioneOrganizzazione = Trim(.GetString(2))

                        NodoTemp = NodoPadre.FirstNode
                        TrovatoNodo = False
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrganizzazioneSerialNumber)
                            NodoFiglio.Tag.NomeServer = Server
                            NodoFiglio.Tag.NomeDataBase = Database
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglio.Tag.SIDQGFlag3 = SidQGFlag3
                            NodoFiglio.Tag.SIDOrganizzazione = SidOrganizzazione
                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                        Else
                            For indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' A child is matched by SIDOrganizzazione and its text is
                                ' refreshed. Other organization children already present are
                                ' neither compared further nor removed.
                                If NodoTemp.Tag.SIDOrganizzazione.ToString = SidOrganizzazione.ToString Then
                                    TrovatoNodo = True
                                    NodoFiglio = NodoTemp
                                    NodoFiglio.Text = DescrizioneOrganizzazione
                                End If
                                NodoTemp = NodoTemp.NextNode
                            Next
                            If Not (TrovatoNodo) Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneOrganizzazione)
                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.OrganizzazioneSerialNumber)
                                NodoFiglio.Tag.NomeServer = Server
                                NodoFiglio.Tag.NomeDataBase = Database
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                NodoFiglio.Tag.SIDQGFlag3 = SidQGFlag3
                                NodoFiglio.Tag.SIDOrganizzazione = SidOrganizzazione
                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' When the query fails, the placeholder uses the forbidden-organization icon; the
                ' backward cleanup loop removes it on the next call.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ORGANIZZAZIONE_VIETATA)
            End If

            Finally
                ' Runs also when reading a row throws, so the reader and this method's connection
                ' are closed on every path after a successful open.
                If rs IsNot Nothing AndAlso Not rs.IsClosed Then rs.Close()
                Connessione.Close()
            End Try

        Else
            ' When the connection fails, a message box is shown and no placeholder node is added.
            ' The caller calls this once per category row.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region

End Class
