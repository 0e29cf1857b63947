' Fills a tree node with one child per Flag1 type of an organization, read from the TipiFlag1
' table on the server and database stored in the parent node's Tag. CaricaTipiFlag1 loads all rows
' ordered by description, drives the optional progress bar and the cursor events, and first clears
' earlier access-denied markers; CaricaTipiFlag1PrimoValore loads only the row whose SIDFlag1
' equals FunzioniRentador.GUID_SISTEMA. Both merge rows into the existing children by SIDFlag1,
' renaming matches and appending new nodes whose Tag copies the parent's connection data. The
' parent's Tag must therefore already carry NomeServer, NomeDataBase, ConfigurazioneLanleRix,
' VersioneDataBase and SIDOrganizzazione. A failed connection shows a message box, while a failed
' query adds a red access-denied child instead.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni"

#End Region

#Region "Metodi"

#Region "Private"

#Region "CaricaTipiFlag1"

    ''' <summary>
    ''' Loads every Flag1 type of the organization in NodoPadre.Tag under NodoPadre. It merges with
    ''' the children already present, so calling it again on the same node renames existing entries
    ''' and adds new ones rather than duplicating them. Children whose SIDFlag1 no longer appears in
    ''' the result are left in place.
    ''' </summary>
    Private Sub CaricaTipiFlag1(ByRef NodoPadre As TreeNode)

        Dim NodoFiglio As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version

        ' Posizione serves twice: first as the counter for the sweep over existing children, then
        ' as the progress bar position, reset to 0 before the listing.
        Dim Posizione As Long
        Dim PosizioneCollezione As Long
        ' Records whether the progress bar was shown, so the Finally block hides only a bar this
        ' call made visible.
        Dim ProgressBarMaxVal As Boolean
        Dim NodoEsistente As Boolean

        Dim NodoFiglioEsistente As TreeNode

        ' Supplies the connection string built from server and database name, using the control's
        ' connection timeout.
        Dim objSP As New SP(ConnectionTimeOut_internal)

        Dim ConnessioneDitta As SqlConnection
        Dim Comando As SqlCommand
        Dim MyDataReader As SqlDataReader

        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim Messaggio As String

        Dim Query As String

        Dim SIDFlag1 As Guid
        Dim DescrizioneFlag1 As String

        Dim NumeroRecord As Long

        ' The parent is marked as opened before any loading, so the flag is set even when the
        ' connection or the queries fail.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' BeginUpdate sits before the Try and EndUpdate in the Finally, so every path, including
        ' exceptions, pairs them and repaints the tree once.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Removes access-denied markers left by an earlier failed load, so a retry does not stack
        ' several warnings.
        If Not NodoPadre.FirstNode Is Nothing Then
            NodoFiglioEsistente = NodoPadre.FirstNode

            ' The bounds are fixed before the loop, and the next sibling is read before Remove.
            ' Example: children A, W (warning), B give indexes 0 to 2 and three passes; on W the
            ' pointer is already on B when W is removed.
            PosizioneCollezione = NodoPadre.LastNode.Index
            For Posizione = NodoPadre.FirstNode.Index To PosizioneCollezione
                NodoFiglio = NodoFiglioEsistente
                If Posizione <> PosizioneCollezione Then
                    NodoFiglioEsistente = NodoFiglioEsistente.NextNode
                End If
                ' Esegue il loop solo se il nodo selezionato  un TipoNodo.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AvvisoAccessoNegato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ConnessioneDitta = New SqlConnection(objSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDitta.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Messaggio = ex.Message
        End Try

        ' On a connection failure nothing is queried and no child is added; only the message box
        ' further down reports it.
        If Not ErroreConnessione Then

            ' Se  stata associata una progress bar alla classe, la carica con il numero totale 
            ' delle voci da caricare.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ProgressBarMaxVal = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' The count only sizes the progress bar, so it runs only when a bar is attached.
                Query = "Select count(*) as NumeroRecord"
                Query = Query & " from TipiFlag1"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"

                Comando = New SqlCommand(Query, ConnessioneDitta)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    MyDataReader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    Messaggio = ex.Message
                End Try

                If Not ErroreComando Then
                    With MyDataReader
                        ' On success COUNT(*) yields one row; the Else branch still leaves a
                        ' defined maximum of 0.
                        If .HasRows Then
                            .Read()
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count leaves ErroreComando True, so the listing query below is
                    ' skipped and only this red marker with the forbidden icon is added.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AvvisoAccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                ' Without a progress bar the count is skipped, and ErroreComando is cleared so the
                ' listing always runs after a good connection.
                ProgressBarMaxVal = False
                ErroreComando = False
            End If

            If Not ErroreComando Then
                ' Analogamente carica la progress bar con la posizione nell'elenco corrente.
                If ProgressBarMaxVal Then
                    Posizione = 0
                    ProgressBarCaricamentoDati_internal.Value = Posizione
                End If

                Query = "Select SIDFlag1, DescrizioneFlag1"
                Query = Query & " from TipiFlag1"
                Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"

                ' Sorting gives alphabetical order only on a first load; on a refresh, new types
                ' are appended after the children already present.
                Query = Query & " order by DescrizioneFlag1"

                Comando = New SqlCommand(Query, ConnessioneDitta)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    MyDataReader = Comando.ExecuteReader
                Catch ex As Exception
                    ErroreComando = True
                    Messaggio = ex.Message
                End Try

                If Not ErroreComando Then
                    With MyDataReader
                        If .HasRows Then

                            ' 1. Carica i Tipi Flag1 associati all'Organizzazione.

                            While .Read()
                                If ProgressBarMaxVal Then
                                    Posizione = Posizione + 1
                                    ' The guard covers rows added between the two queries.
                                    ' Example: Maximum 5 and a sixth row leave Value at 5 instead
                                    ' of exceeding the bar's range.
                                    If Posizione <= ProgressBarCaricamentoDati_internal.Maximum Then ProgressBarCaricamentoDati_internal.Value = Posizione
                                End If

                                SIDFlag1 = .GetGuid(0)
                                DescrizioneFlag1 = Trim(.GetString(1))

                                ' The row with the system GUID is shown with the localized
                                ' undefined-flag label, not its stored description.
                                If SIDFlag1 = FunzioniRentador.GUID_SISTEMA Then
                                    DescrizioneFlag1 = My.Resources.Flag_non_definito
                                End If

                                ' NodoEsistente is reset for each row, so a match on an earlier
                                ' row does not stop a later row from being added.
                                NodoFiglioEsistente = NodoPadre.FirstNode
                                NodoEsistente = False

                                ' With no children there is nothing to match, so the node is
                                ' created directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag1)

                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    NodoFiglio.Tag.SIDFlag1 = SIDFlag1

                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else
                                    ' Se ci sono gi nodi inseriti controlla che non sia gi inserito il NodoFiglio.
                                    For IndiceFiglio As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If NodoFiglioEsistente.Tag.SIDFlag1.ToString = SIDFlag1.ToString Then
                                            NodoEsistente = True
                                            NodoFiglio = NodoFiglioEsistente
                                            ' Carica nuovamente le caratteristiche (la descrizione, se  cambiato il nome del Dominio).
                                            ' Alla prossima nodesistente = VERO non esegue due volte le operazioni
                                            ' di aggiornamento del NodoFiglio.
                                            NodoFiglio.Text = DescrizioneFlag1
                                        End If
                                        NodoFiglioEsistente = NodoFiglioEsistente.NextNode
                                    Next
                                    ' The new child's Tag repeats the parent's server, database,
                                    ' configuration, version and organization, plus its own
                                    ' SIDFlag1, so it has everything needed to open its own
                                    ' connection.
                                    If Not NodoEsistente Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag1)

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        NodoFiglio.Tag.SIDFlag1 = SIDFlag1

                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failed listing query adds the same red access-denied marker, which the
                    ' next call of this method removes before loading again.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AvvisoAccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If

        Else
            ' The message combines the localized prefix with the exception text captured when Open
            ' failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Messaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
            ' The reader is closed here as well, so an exception thrown while reading rows still
            ' releases it before the connection is closed.
            If Not MyDataReader Is Nothing AndAlso Not MyDataReader.IsClosed Then MyDataReader.Close()
            If Not ConnessioneDitta Is Nothing Then ConnessioneDitta.Close()

        ' The bar is hidden only if this call showed it; when no bar is attached,
        ' ProgressBarMaxVal is False and the field is not touched.
        If ProgressBarMaxVal Then ProgressBarCaricamentoDati_internal.Visible = False

        Albero.EndUpdate()

        ' Raised in the Finally, so the hourglass raised at the start is always paired with a
        ' return to the default cursor.
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region

#Region "CaricaTipiFlag1PrimoValore"

    ''' <summary>
    ''' Loads only the Flag1 row of the organization whose SIDFlag1 equals GUID_SISTEMA, using the
    ''' same merge as CaricaTipiFlag1. It does not mark the parent opened, raise cursor events,
    ''' drive the progress bar, suspend tree painting or remove earlier access-denied children.
    ''' </summary>
    Private Sub CaricaTipiFlag1PrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Posizione As Integer
        Dim NodoEsistente As Boolean

        Dim NodoFiglioEsistente As TreeNode
        Dim objSP As New SP(ConnectionTimeOut_internal)

        Dim ConnessioneDitta As SqlConnection
        Dim Comando As SqlCommand
        Dim MyDataReader As SqlDataReader

        Dim ErroreConnessione As Boolean
        Dim ErroreComando As Boolean
        Dim Messaggio As String

        Dim Query As String

        Dim SIDFlag1 As Guid
        Dim DescrizioneFlag1 As String

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' The connection is created and opened before the outer Try; an Open failure is caught and
        ' recorded, so the Finally can still call Close on the existing object.
        ConnessioneDitta = New SqlConnection(objSP.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDitta.Open()
        Catch ex As Exception
            ErroreConnessione = True
            Messaggio = ex.Message
        End Try

        Try
        If Not ErroreConnessione Then

            Query = "Select SIDFlag1, DescrizioneFlag1"
            Query = Query & " from TipiFlag1"
            Query = Query & " where SIDOrganizzazione = @SIDOrganizzazione"
            ' The filter keeps only the system GUID row, and a single Read takes the first row
            ' returned.
            Query = Query & "   and SIDFlag1 = '" & FunzioniRentador.GUID_SISTEMA.ToString & "'"

            Comando = New SqlCommand(Query, ConnessioneDitta)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Try
                MyDataReader = Comando.ExecuteReader
            Catch ex As Exception
                ErroreComando = True
                Messaggio = ex.Message
            End Try

            If Not ErroreComando Then
                With MyDataReader
                    If .HasRows Then

                        .Read()
                        SIDFlag1 = .GetGuid(0)
                        DescrizioneFlag1 = Trim(.GetString(1))

                        ' Since the query filtered on GUID_SISTEMA, the row read always matches
                        ' here, so the label is always Flag_non_definito.
                        If SIDFlag1 = FunzioniRentador.GUID_SISTEMA Then
                            DescrizioneFlag1 = My.Resources.Flag_non_definito
                        End If

                        NodoFiglioEsistente = NodoPadre.FirstNode
                        NodoEsistente = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag1)

                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1)
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDFlag1 = SIDFlag1

                            NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                        Else
                            ' Se ci sono gi nodi inseriti controlla che non sia gi inserito il NodoFiglio.
                            For Posizione = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoFiglioEsistente.Tag.SIDFlag1.ToString = SIDFlag1.ToString Then
                                    NodoEsistente = True
                                    NodoFiglio = NodoFiglioEsistente
                                    ' Carica nuovamente le caratteristiche (la descrizione, se  cambiato il nome del Dominio).
                                    ' Alla prossima nodesistente = VERO non esegue due volte le operazioni
                                    ' di aggiornamento del NodoFiglio.
                                    NodoFiglio.Text = DescrizioneFlag1
                                End If
                                NodoFiglioEsistente = NodoFiglioEsistente.NextNode
                            Next
                            If Not NodoEsistente Then
                                NodoFiglio = NodoPadre.Nodes.Add(DescrizioneFlag1)

                                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoFlag1)
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDFlag1 = SIDFlag1

                                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                ' A failed query adds a red access-denied child with the forbidden icon instead of
                ' the flag.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AvvisoAccessoNegato)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
            End If

        Else
            ' Connection errors are reported only through this message box; the tree is left
            ' unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Messaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            If Not MyDataReader Is Nothing AndAlso Not MyDataReader.IsClosed Then MyDataReader.Close()
            ' Close runs on every path, including after a failed Open.
            ConnessioneDitta.Close()
        End Try

    End Sub

#End Region

#End Region

#End Region

End Class
