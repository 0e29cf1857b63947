' Fills a tree node for a hardware model with one child node per accessory row stored for that
' model, reading the connection data and identifying SIDs from the parent node's Tag. Stale
' access-denied children are removed first. The accessory rows are then read from
' ModelliHardwareAccessori, optionally after a count query that sizes the progress bar. Each row
' either refreshes an existing child that has the same six SIDs or adds a new Hardware node. A
' query failure adds a red access-denied node instead. The Finally block always restores the
' connection, progress bar, tree updates and cursor.
Imports System.Data.SqlClient

Imports LanleRix.IconeHardware
Imports LanleRix.StoredProcedures

Partial Public Class Asset
    Inherits UserControl

#Region " Metodi "

#Region " Caricamento nodi Accessori e movimentazioni "

    ''' <summary>
    ''' NodoPadre must carry a Tag exposing NomeServer, NomeDataBase, ConfigurazioneLanleRix,
    ''' VersioneDataBase and the four model SIDs; the Tag is used late-bound, so a missing member
    ''' fails only at run time.
    ''' </summary>
    Private Sub CaricaAccessoriDiModelloHardwareErrati(ByRef NodoPadre As TreeNode)
        Dim NodoFiglio As New TreeNode

        Dim NomeServer As String
        Dim NomeDB As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDatabase As Version

        Dim Contatore As Long
        Dim Fine As Long
        Dim NodoCorrente As TreeNode
        Dim TrovatoNodoUguale As Boolean
        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim OggettoSP As SP

        Dim StringaSQL As String

        Dim MyReader As SqlDataReader = Nothing

        Dim ErroreConnessioneDB As Boolean = False
        Dim ErroreCaricamentoDati As Boolean = False
        Dim MessaggioErrore As String = ""

        Dim MostraProgressBar As Boolean = False

        ' The parent is flagged as opened before any loading, so the flag is set even when the
        ' connection or a query then fails.
        NodoPadre.Tag.NodoAperto = True

        ' Cursor and BeginUpdate are paired with MostraCursoreDefault and EndUpdate in the Finally
        ' block, so every exit path restores them.
        RaiseEvent MostraCursoreClessidra()
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDB = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDatabase = NodoPadre.Tag.VersioneDataBase

        OggettoSP = New SP(ConnectionTimeOut_internal)

        ' These four values filter both queries below and are copied into the Tag of every child
        ' node that is created.
        Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione
        Dim SIDTipoHardware As Guid = NodoPadre.Tag.SIDTipoHardware
        Dim SIDProduttoreHardware As Guid = NodoPadre.Tag.SIDProduttoreHardware
        Dim SIDModelloHardware As Guid = NodoPadre.Tag.SIDModelloHardware

        Dim SIDTipoHardwareAccessorio As Guid
        Dim SIDProduttoreHardwareAccessorio As Guid
        Dim SIDModelloHardwareAccessorio As Guid

        Dim ValoreIcona As Integer

        ' Children of type AccessoNegato from an earlier failed load are removed. The next sibling
        ' is taken before Remove, because a removed node no longer leads to its siblings. Example:
        ' children 0..2 with child 1 denied; Fine is 2, and child 2 is already held when child 1
        ' is removed.
        If NodoPadre.FirstNode IsNot Nothing Then
            NodoCorrente = NodoPadre.FirstNode
            Fine = NodoPadre.LastNode.Index
            For Contatore = NodoPadre.FirstNode.Index To Fine
                NodoFiglio = NodoCorrente
                ' The last child has no next sibling, so NodoCorrente is not advanced on the final
                ' pass.
                If Contatore <> Fine Then
                    NodoCorrente = NodoCorrente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.AccessoNegato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        ' Closing a connection whose Open failed raises no exception, so the Finally block can
        ' close it on every path.
        Connessione = New SqlConnection(OggettoSP.StringaConnessione(NomeServer, NomeDB))

        ' A connection failure is recorded rather than thrown; it is reported by the message box
        ' in the outer Else.
        Try
            Connessione.Open()
        Catch ex As Exception
            ErroreConnessioneDB = True
            MessaggioErrore = ex.Message
        End Try

        Try
        If Not ErroreConnessioneDB Then
            ' The count query runs only when a progress bar is set; without one, both flags are
            ' cleared and loading goes straight to the accessory query.
            If ProgressBarCaricamentoDati_internal Is Nothing = False Then
                MostraProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Uses the same four filters as the accessory query, so the count is the expected
                ' number of loop steps and becomes the bar's Maximum.
                StringaSQL = "Select count(*) as NumeroRecord"
                StringaSQL = StringaSQL & " from ModelliHardwareAccessori"
                StringaSQL = StringaSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and SIDTipoHardware = @SIDTipoHardware"
                StringaSQL = StringaSQL & "   and SIDProduttoreHardware = @SIDProduttoreHardware"
                StringaSQL = StringaSQL & "   and SIDModelloHardware = @SIDModelloHardware"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    MyReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreCaricamentoDati = True
                    MessaggioErrore = ex.Message
                End Try
                If Not ErroreCaricamentoDati Then
                    With MyReader
                        ' count(*) returns one row; the Else branch sets Maximum to 0 if none
                        ' comes back. GetInt32 matches the int type that count(*) returns.
                        If .HasRows Then
                            .Read()
                            Dim Maximum As Long = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Maximum
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader must be closed before a second command runs on the same
                        ' connection, because only one open reader per connection is allowed
                        ' unless MARS is enabled.
                        .Close()
                    End With
                Else
                    ' A failed count query adds a denied node and skips the accessory query,
                    ' because ErroreCaricamentoDati stays True.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.DOCUMENTO_VIETATO)
                End If
            Else
                MostraProgressBar = False
                ErroreCaricamentoDati = False
            End If
            ' Reached after a successful count query or when no progress bar is used; a failed
            ' count query skips this block.
            If Not ErroreCaricamentoDati Then
                If MostraProgressBar Then
                    Contatore = 0
                    ProgressBarCaricamentoDati_internal.Value = Contatore
                End If
                ' Columns are read by ordinal below, so the order of this select list (three model
                ' SIDs, then three accessory SIDs) must not change.
                StringaSQL = "Select ModelliHardwareAccessori.SIDTipoHardware,"
                StringaSQL = StringaSQL & " ModelliHardwareAccessori.SIDProduttoreHardware,"
                StringaSQL = StringaSQL & " ModelliHardwareAccessori.SIDModelloHardware,"
                StringaSQL = StringaSQL & " ModelliHardwareAccessori.SIDTipoHardwareAccessorio,"
                StringaSQL = StringaSQL & " ModelliHardwareAccessori.SIDProduttoreHardwareAccessorio,"
                StringaSQL = StringaSQL & " ModelliHardwareAccessori.SIDModelloHardwareAccessorio"
                StringaSQL = StringaSQL & " from ModelliHardwareAccessori"
                StringaSQL = StringaSQL & " where ModelliHardwareAccessori.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL = StringaSQL & "   and ModelliHardwareAccessori.SIDTipoHardware = @SIDTipoHardware"
                StringaSQL = StringaSQL & "   and ModelliHardwareAccessori.SIDProduttoreHardware = @SIDProduttoreHardware"
                StringaSQL = StringaSQL & "   and ModelliHardwareAccessori.SIDModelloHardware = @SIDModelloHardware"
                Comando = New SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoHardware", SIDTipoHardware)
                Comando.Parameters.AddWithValue("@SIDProduttoreHardware", SIDProduttoreHardware)
                Comando.Parameters.AddWithValue("@SIDModelloHardware", SIDModelloHardware)
                Try
                    MyReader = Comando.ExecuteReader()
                Catch ex As Exception
                    ErroreCaricamentoDati = True
                    MessaggioErrore = ex.Message
                End Try

                If Not ErroreCaricamentoDati Then
                    With MyReader
                        If .HasRows Then
                            While .Read()
                                ' The counter is reused for the bar, which was reset to 0 above.
                                If MostraProgressBar Then
                                    Contatore += 1
                                    ' Rows can outnumber the earlier count if data changes between
                                    ' the two queries; capping keeps Value within Maximum.
                                    ' Example: Maximum 3 and a fourth row leaves Value at 3.
                                    If Contatore <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = Contatore
                                    End If
                                End If
                                ' The first three columns equal the filter values because of the
                                ' WHERE clause, so overwriting the filter variables does not
                                ' change later rows.
                                SIDTipoHardware = .GetGuid(0)
                                SIDProduttoreHardware = .GetGuid(1)
                                SIDModelloHardware = .GetGuid(2)
                                SIDTipoHardwareAccessorio = .GetGuid(3)
                                SIDProduttoreHardwareAccessorio = .GetGuid(4)
                                SIDModelloHardwareAccessorio = .GetGuid(5)
                                ' The icon index comes from the accessory's hardware type.
                                ' GeneraStringaIconaPerModello is called before
                                ' StringaHardwareCorrente is read as the node text below.
                                ValoreIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer, NomeDB, SIDOrganizzazione, SIDTipoHardwareAccessorio)
                                Icone_internal.GeneraStringaIconaPerModello(NomeServer, NomeDB, SIDOrganizzazione, SIDTipoHardwareAccessorio, SIDProduttoreHardwareAccessorio, SIDModelloHardwareAccessorio)
                                ' A child matches only when all six SIDs in its Tag equal the
                                ' current row's.
                                NodoCorrente = NodoPadre.FirstNode
                                TrovatoNodoUguale = False
                                ' With no children yet, the row is added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(Icone_internal.StringaHardwareCorrente)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Hardware)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDB
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                    NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                    NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware
                                    NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                                    NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                                    NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio
                                    NodoFiglio.ImageIndex = ValoreIcona
                                    NodoFiglio.SelectedImageIndex = ValoreIcona
                                Else
                                    ' Every existing child is compared, so each child's Tag must
                                    ' expose all six SIDs as Guid values. A match is refreshed in
                                    ' place, which keeps its own subnodes.
                                    For IndiceFiglio As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If CType(NodoCorrente.Tag.SIDTipoHardware, Guid) = SIDTipoHardware And
                                           CType(NodoCorrente.Tag.SIDProduttoreHardware, Guid) = SIDProduttoreHardware And
                                           CType(NodoCorrente.Tag.SIDModelloHardware, Guid) = SIDModelloHardware And
                                           CType(NodoCorrente.Tag.SIDTipoHardwareAccessorio, Guid) = SIDTipoHardwareAccessorio And
                                           CType(NodoCorrente.Tag.SIDProduttoreHardwareAccessorio, Guid) = SIDProduttoreHardwareAccessorio And
                                           CType(NodoCorrente.Tag.SIDModelloHardwareAccessorio, Guid) = SIDModelloHardwareAccessorio Then
                                            TrovatoNodoUguale = True
                                            NodoFiglio = NodoCorrente
                                            NodoFiglio.Text = Icone_internal.StringaHardwareCorrente
                                            NodoFiglio.ImageIndex = ValoreIcona
                                            NodoFiglio.SelectedImageIndex = ValoreIcona
                                        End If
                                        NodoCorrente = NodoCorrente.NextNode
                                    Next
                                    ' New nodes go after the existing children, so reloading keeps
                                    ' the order of nodes that were already present.
                                    If Not TrovatoNodoUguale Then
                                        NodoFiglio = NodoPadre.Nodes.Add(Icone_internal.StringaHardwareCorrente)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Hardware)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDB
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDatabase
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        NodoFiglio.Tag.SIDTipoHardware = SIDTipoHardware
                                        NodoFiglio.Tag.SIDProduttoreHardware = SIDProduttoreHardware
                                        NodoFiglio.Tag.SIDModelloHardware = SIDModelloHardware
                                        NodoFiglio.Tag.SIDTipoHardwareAccessorio = SIDTipoHardwareAccessorio
                                        NodoFiglio.Tag.SIDProduttoreHardwareAccessorio = SIDProduttoreHardwareAccessorio
                                        NodoFiglio.Tag.SIDModelloHardwareAccessorio = SIDModelloHardwareAccessorio
                                        NodoFiglio.ImageIndex = ValoreIcona
                                        NodoFiglio.SelectedImageIndex = ValoreIcona
                                    End If
                                End If
                            End While
                        End If
                        ' Closes the accessory reader, including when it returned no rows, so the
                        ' connection can be closed cleanly.
                        .Close()
                    End With
                Else
                    ' A failed accessory query leaves any children already present and appends one
                    ' denied node, which the next load removes.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                End If
            End If
        Else
            ' Shown only when Open failed; no node is added in that case.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio + ": " & MessaggioErrore,
                   MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
        ' These steps also run when an exception escapes the block, so the tree and cursor are
        ' never left suspended.
        Connessione.Close()
        ' The bar is hidden only if it was shown by this call.
        If MostraProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()

        End Try
    End Sub

#End Region

#End Region

#Region " Variabili "

#End Region

End Class
