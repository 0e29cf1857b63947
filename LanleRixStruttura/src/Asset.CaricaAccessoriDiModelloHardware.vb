' Fills a tree node that stands for a hardware model or accessory with one child per accessory
' model linked to it. The keys and connection details come from the parent node's late-bound Tag.
' CaricaAccessoriDiModelloHardware first drops leftover access-denied children and opens a
' SqlConnection. If a progress bar is supplied, it counts the matching rows to size that bar. It
' then runs a joined query and, for each row, either refreshes the existing child whose six GUIDs
' match or adds a new one. A failed query leaves a red access-denied child, a failed connection
' shows a message box, and after a successful connection the same parent is handed to
' CaricaAccessoriDiModelloHardwareErrati.
Imports System.Data.SqlClient
Imports LanleRix.Classi.Metodi
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "DICHIARAZIONI"

#Region "EVENTI PUBBLICI"
#End Region

#End Region


#Region "SUBROUTINE DI CARICAMENTO DATI"
    ''' <summary>
    ''' NodoPadre.Tag is read through late binding, so it must expose NodoAperto, NomeServer,
    ''' NomeDataBase, ConfigurazioneLanleRix, VersioneDataBase and the four SID members read below,
    ''' otherwise the access throws.
    ''' </summary>
    Private Sub CaricaAccessoriDiModelloHardware(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As TreeNode = New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim i As Long
        Dim LimiteInferiore As Long
        Dim LimiteSuperiore As Long
        Dim Fine As Boolean
        Dim N As TreeNode
        Dim LogiXconnection As SqlConnection
        Dim LogiXcommand As SqlCommand
        Dim LanleRixDr As SqlDataReader = Nothing
        Dim ErroreConnessione As Boolean
        Dim ErroreLettura As Boolean
        Dim MessaggioDiErrore As String = ""
        Dim MessaggioErrore As String
        Dim SIDOrganizzazione As Guid
        Dim SIDTipoHardware As Guid
        Dim DescrizioneTipoHardware As String
        Dim SIDProduttoreHardware As Guid
        Dim DescrizioneProduttore As String
        Dim SIDModelloHardware As Guid
        Dim DescrizioneModello As String
        Dim PartNumberModello As String
        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid
        Dim IndiceIcona As Integer
        Dim NumeroRecord As Long
        Dim StatoProgressBar As Boolean
        Dim DescrizioneNodo As String
        Dim SP As LanleRix.StoredProcedures.SP

        ' Set before any loading starts, so the node counts as opened even when the connection or
        ' the queries fail further down.
        NodoPadre.Tag.NodoAperto = True

        ' The hourglass cursor and BeginUpdate are paired with EndUpdate and MostraCursoreDefault
        ' in the Finally block at the end of the method.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()

        '--------------------------------------------------------------
        'PRENDE I DATI RELATIVI AL MODELLO HARDWARE DAL TAG DEL NODO 
        'PADRE CHE PUO' ESSERE UN MODELLO HARDWARE O UN ACCESSORIO
        '--------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        ' Used only to build the connection string below, with the control's configured connection
        ' timeout.
        SP = New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoHardware = NodoPadre.Tag.SIDTipoHardware
        SIDProduttoreHardware = NodoPadre.Tag.SIDProduttoreHardware
        SIDModelloHardware = NodoPadre.Tag.SIDModelloHardware

        '--------------------------------------------------------------------
        'SE ESISTONO I FIGLI, VIENE CONSERVATO IL RIFERIMENTO AL PRIMO
        'SCORRE TUTTI I NODI FIGLI DEL NODO PADRE ED ELIMINA QUELLI
        'DI ACCESSO NEGATO
        '--------------------------------------------------------------------
        If NodoPadre.FirstNode IsNot Nothing Then
            N = NodoPadre.FirstNode
            ' The bounds are captured once from the original child indices, so the number of
            ' passes stays fixed even though children are removed during the loop.
            LimiteInferiore = NodoPadre.FirstNode.Index
            LimiteSuperiore = NodoPadre.LastNode.Index
            For i = LimiteInferiore To LimiteSuperiore
                'MEMORIZZA UN NODO IN CASO CI SIANO STATI ERRORI NEL DATABASE
                NodoFiglio = N
                ' N moves to the next sibling before the current node may be removed, so a removal
                ' does not break the walk; on the last index it is left alone because NextNode
                ' would be Nothing. Example: children at 0..3 with only index 1 access-denied give
                ' four passes and remove just that one.
                If i <> LimiteSuperiore Then
                    N = N.NextNode
                End If
                ' Access-denied placeholders are left by earlier failed loads, including the ones
                ' this method adds further down, so each reload starts without them.
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.Documento_Vietato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        LogiXconnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))
        ' A failed Open is recorded rather than thrown, so control reaches the message-box branch
        ' carrying the exception text.
        Try
            LogiXconnection.Open()
        Catch EX As Exception
            ErroreConnessione = True
            MessaggioDiErrore = EX.Message
        End Try

        ' From here on the Finally block closes the reader and connection and restores the tree
        ' and cursor, even if a Get call or a late-bound Tag access throws.
        Try

        '--------------------------------------------------------------------------
        'MEMORIZZA IL NUMERO DI ITEM PRESENTI NEL MENU DI TIPO "ACCESSORIO"
        'DELL'ACCESSORIO E INIZIALIZZA LA PROGRESSBAR CHE SERVE PER VISUALIZZARE
        'IL CARICAMENTO  DELL'ALBERATURA. QUESTO PER TUTTI I NODI DELL'ACCESSORIO.
        'UNA VOLTA CONCLUSO SI INCREMENTA LA PROGRESSBAR.
        '--------------------------------------------------------------------------
        If Not ErroreConnessione Then
            ' Counting runs only when a progress bar was supplied; without one StatoProgressBar
            ' stays False and the listing query runs directly.
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                StatoProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True

                ' MessaggioErrore is reused to hold SQL text. The count uses the same four-key
                ' filter as the listing query but no joins, so it can exceed the rows the inner
                ' joins return, leaving the bar short of Maximum.
                MessaggioErrore = "Select count(*) as NumeroRecord"
                MessaggioErrore &= " from ModelliHardwareAccessori"
                MessaggioErrore &= " where SIDOrganizzazione = @SIDOrganizzazione"
                MessaggioErrore &= "   and SIDTipoHardware = @SIDTipoHardware"
                MessaggioErrore &= "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                MessaggioErrore &= "   and SIDModelloHardware = @SIDModelloHardware"

                LogiXcommand = New SqlClient.SqlCommand(MessaggioErrore, LogiXconnection)
                LogiXcommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                LogiXcommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                LogiXcommand.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                LogiXcommand.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    LanleRixDr = LogiXcommand.ExecuteReader
                Catch Ex As Exception
                    ErroreLettura = True
                    MessaggioDiErrore = Ex.Message
                End Try

                If Not ErroreLettura Then
                    With LanleRixDr
                        If .HasRows Then
                            .Read()
                            ' count(*) comes back as an int, hence GetInt32; with no matching rows
                            ' Maximum becomes 0 and no progress is shown.
                            NumeroRecord = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord
                        Else
                            ' count(*) returns one row even when nothing matches, so this branch
                            ' only keeps Maximum at zero if no row arrives.
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    ' A failed count query adds the red access-denied child with the
                    ' DOCUMENTO_VIETATO icon and, because ErroreLettura is now True, the listing
                    ' query is skipped entirely.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Documento_Vietato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            Else
                StatoProgressBar = False
                ' With ErroreLettura False the listing query below runs without progress tracking.
                ErroreLettura = False
            End If

            If Not ErroreLettura Then
                If StatoProgressBar Then
                    ' i, the earlier loop counter, is reused as the progress counter.
                    i = 0
                    ProgressBarCaricamentoDati_internal.Value = i
                End If

                ' Each accessory row is joined to its type, maker and model descriptions through
                ' the accessory-side keys, always within the same organization. Rows lacking a
                ' matching type, maker or model are dropped by the inner joins, and the ordering
                ' sets the order in which new children are appended.
                MessaggioErrore = "Select ModelliHardwareAccessori.SIDTipoHardware,"
                MessaggioErrore &= " ModelliHardwareAccessori.SIDProduttoreHardware,"
                MessaggioErrore &= " ModelliHardwareAccessori.SIDModelloHardware,"
                MessaggioErrore &= " ModelliHardwareAccessori.SIDTipoHardwareAccessorio,"
                MessaggioErrore &= " ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio,"
                MessaggioErrore &= " ModelliHardwareAccessori.SIDModelloHardwareAccessorio,"
                MessaggioErrore &= " TipiHardware.DescrizioneTipoHardware,"
                MessaggioErrore &= " ProduttoriHardware.DescrizioneProduttore,"
                MessaggioErrore &= " ModelliHardware.DescrizioneModello,"
                MessaggioErrore &= " ModelliHardware.PartNumber"
                MessaggioErrore &= " from ModelliHardwareAccessori"
                MessaggioErrore &= " inner join TipiHardware"
                MessaggioErrore &= "   on ModelliHardwareAccessori.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = TipiHardware.SIDTipoHardware"
                MessaggioErrore &= " inner join ProduttoriHardware"
                MessaggioErrore &= "   on ModelliHardwareAccessori.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = ProduttoriHardware.SIDTipoHardware"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = ProduttoriHardware.SIDProduttoreHardware"
                MessaggioErrore &= " inner join ModelliHardware"
                MessaggioErrore &= "   on ModelliHardwareAccessori.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDTipoHardwareAccessorio = ModelliHardware.SIDTipoHardware"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio = ModelliHardware.SIDProduttoreHardware"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDModelloHardwareAccessorio = ModelliHardware.SIDModelloHardware"
                MessaggioErrore &= " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDTipoHardware = @SIDTipoHardware"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDProduttoreHardware = @SIDProduttoreHardware"
                MessaggioErrore &= "   and ModelliHardwareAccessori.SIDModelloHardware = @SIDModelloHardware"
                MessaggioErrore &= " order by ModelliHardware.DescrizioneModello, ModelliHardware.PartNumber"


                LogiXcommand = New SqlClient.SqlCommand(MessaggioErrore, LogiXconnection)
                LogiXcommand.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                LogiXcommand.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                LogiXcommand.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                LogiXcommand.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    LanleRixDr = LogiXcommand.ExecuteReader
                Catch Ex As Exception
                    ErroreLettura = True
                    MessaggioDiErrore = Ex.Message
                End Try

                If Not ErroreLettura Then
                    With LanleRixDr
                        If .HasRows Then
                            While .Read
                                'INCREMENTA LA PROGRESSBAR
                                If StatoProgressBar Then
                                    i += 1
                                    ' The guard keeps Value within Maximum when more rows arrive
                                    ' than were counted: with Maximum 3, a fourth row leaves Value
                                    ' at 3.
                                    If i <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = i
                                    End If
                                End If

                                ' These three equal the query parameters because of the WHERE
                                ' filter; only the three accessory-side GUIDs vary from row to
                                ' row.
                                SIDTipoHardware = .GetGuid(0)
                                SIDProduttoreHardware = .GetGuid(1)
                                SIDModelloHardware = .GetGuid(2)

                                SIDTipoHardwareAccessorio = .GetGuid(3)
                                SIDProduttoreHardwareAccessorio = .GetGuid(4)
                                SIDModelloHardwareAccessorio = .GetGuid(5)

                                ' GetString throws on a NULL column, and nothing here catches it.
                                ' The Finally block below still closes the connection, ends the
                                ' update and resets the cursor.
                                DescrizioneTipoHardware = Trim(.GetString(6))
                                DescrizioneProduttore = Trim(.GetString(7))
                                DescrizioneModello = Trim(.GetString(8))
                                PartNumberModello = Trim(.GetString(9))

                                '-----------------------------------------------------------------------
                                'MEMORIZZA IL VALORE DELL'ICONA CORRISPONDENTE AL TIPO PERIFERICA.
                                '-----------------------------------------------------------------------
                                IndiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDataBase, NodoPadre.Tag.SIDOrganizzazione, SIDTipoHardwareAccessorio)

                                'AGGIUNGE AL NODO PADRE IL NODO RELATIVO ALL'ACCESSORIO
                                'OPPURE AGGIORNA QUELLO GIA' PRESENTE
                                N = NodoPadre.FirstNode
                                Fine = False

                                If NodoPadre.FirstNode Is Nothing Then
                                    ' The text is type, maker and model joined by spaces, plus a
                                    ' non-blank part number in parentheses: type T, maker P, model
                                    ' M and part number 12 give "T P M (12)"; an empty part number
                                    ' gives "T P M".
                                    DescrizioneNodo = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                    If Trim(PartNumberModello) <> "" Then
                                        DescrizioneNodo &= " (" & PartNumberModello & ")"
                                    End If

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneNodo)
                                    ' The Tag copies the connection details, the organization and
                                    ' model keys and the accessory's three GUIDs, which the
                                    ' matching loop reads back on later loads.
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardwareAccessorio)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                    NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                    NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware

                                    NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                                    NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                                    NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio

                                    NodoFiglio.ImageIndex = IndiceIcona
                                    NodoFiglio.SelectedImageIndex = IndiceIcona
                                Else
                                    ' The loop does not stop at the first match: N walks forward
                                    ' each pass and becomes Nothing only after the last child.
                                    ' Each child's Tag is read through late binding, so every
                                    ' remaining child must expose the six SID members.
                                    For j As Long = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(N.Tag.SIDTipoHardware, Guid) = SIDTipoHardware And
                                               CType(N.Tag.SIDProduttoreHardware, Guid) = SIDProduttoreHardware And
                                               CType(N.Tag.SIDModelloHardware, Guid) = SIDModelloHardware And
                                               CType(N.Tag.SIDTipoHardwareAccessorio, Guid) = SIDTipoHardwareAccessorio And
                                               CType(N.Tag.SIDProduttoreHardwareAccessorio, Guid) = SIDProduttoreHardwareAccessorio And
                                               CType(N.Tag.SIDModelloHardwareAccessorio, Guid) = SIDModelloHardwareAccessorio Then

                                            ' Fine marks that a match was found, so no new child
                                            ' is appended after the loop.
                                            Fine = True
                                            NodoFiglio = N
                                            DescrizioneNodo = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                            If Trim(PartNumberModello) <> "" Then
                                                DescrizioneNodo &= " (" & PartNumberModello & ")"
                                            End If
                                            NodoFiglio.Text = DescrizioneNodo
                                            NodoFiglio.ImageIndex = IndiceIcona
                                            NodoFiglio.SelectedImageIndex = IndiceIcona
                                        End If
                                        N = N.NextNode
                                    Next

                                    If Not Fine Then
                                        DescrizioneNodo = DescrizioneTipoHardware & " " & DescrizioneProduttore & " " & DescrizioneModello
                                        If Trim(PartNumberModello) <> "" Then
                                            DescrizioneNodo &= " (" & PartNumberModello & ")"
                                        End If
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneNodo)

                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardwareAccessorio)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                        NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                        NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware

                                        NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                                        NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                                        NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio

                                        NodoFiglio.ImageIndex = IndiceIcona
                                        NodoFiglio.SelectedImageIndex = IndiceIcona
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    ' A failed listing query adds an access-denied child with the
                    ' IMMAGINE_ICONA_IGNOTO_VIETATO icon; the cleanup loop removes it at the start
                    ' of the next load.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = System.Drawing.Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Documento_Vietato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If

            'CHIUDE IL DB
            LogiXconnection.Close()

            'CARICA GLI ACCESSORI ERRATI
            CaricaAccessoriDiModelloHardwareErrati(NodoPadre)
        Else
            ' No placeholder child is added on a connection failure, and old access-denied
            ' children have already been removed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioDiErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader may still be open if a Get call threw inside the loop; closing an already
            ' closed SqlDataReader or SqlConnection has no effect, so the repeated closes are
            ' fine.
            If LanleRixDr IsNot Nothing Then
                LanleRixDr.Close()
            End If
            LogiXconnection.Close()

        ' The progress bar is hidden only when this call made it visible.
        If StatoProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

#End Region


End Class
