' Fills the structure browser one level at a time, adding the first site, building or floor found
' in the database under a given parent node. Each of the three methods opens its own SQL Server
' connection and runs a query filtered by the identifiers stored in the parent node's Tag. It
' reads only the first row in description order, then renames a matching existing child or adds a
' new one. The identifiers are passed down: a site node carries organisation, area and site for
' the building loader, and a building node adds the building the floor loader needs. A failed
' connection shows a message box, while a failed query adds a red placeholder child.
Imports LanleRix.ModuliComuni
Imports LanleRix.StoredProcedures
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient

Partial Public Class SfogliaStruttura
    Inherits UserControl

#Region "Attributi"
#End Region

    ''' <summary>
    ''' Adds or refreshes a single site node under NodoPadre. Only the first site of the parent's
    ''' organisation and area, in description order, is loaded. NodoPadre.Tag is used late-bound and
    ''' must expose ConfigurazioneLanleRix, SIDOrganizzazione and SIDArea.
    ''' </summary>
    Private Sub CaricaSitiPrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoNuovo As New TreeNode
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        ' Read before any database work; every site node created below gets this same
        ' configuration assigned to its Tag.
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        Dim i As Integer
        Dim Risposta As String

        ' A new connection is built on each call from the server and database names held by the
        ' control; the Finally block below closes it only when opening succeeded.
        Dim ConnessioneADB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader

        Dim Errore As Boolean
        Dim ErroreRisposta As Boolean

        Dim Query As String

        Dim NodoCorrente As TreeNode

        Dim Trovato As Boolean

        Dim SIDSito As Guid
        Dim DescrizioneSito As String

        ' A failed Open sets Errore and keeps the message in Risposta; the outer Else then shows
        ' it in a message box and no child node is added.
        Try
            ConnessioneADB.Open()
        Catch ex As Exception
            Errore = True
            Risposta = ex.Message
        End Try

        If Not Errore Then
            Query = "Select SIDSito, DescrizioneSito"
            Query &= " from Siti"
            Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and SIDArea = @SIDArea"
            Query &= " order by DescrizioneSito"
            Comando = New SqlCommand(Query, ConnessioneADB)
            ' Only sites matching both of the parent's identifiers are returned; each value is
            ' sent as the string produced by its ToString, not as a Guid.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            ' Any exception from running the query sets ErroreRisposta, which leads to the red
            ' placeholder child below rather than a message box.
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRisposta = True
            End Try
            ' The Finally closes the connection whether rows are read or the placeholder is added,
            ' and also when an exception escapes, for example GetString on a NULL description.
            Try
            If Not ErroreRisposta Then
                With Reader
                    ' With no rows nothing is added and the existing children stay as they are; a
                    ' single Read means only the first site in DescrizioneSito order is used.
                    If .HasRows Then
                        .Read()
                        SIDSito = .GetGuid(0)
                        ' Trim drops padding from the stored description, so "Milano   " becomes
                        ' the node text "Milano".
                        DescrizioneSito = .GetString(1).Trim

                        NodoCorrente = NodoPadre.FirstNode
                        Trovato = False

                        ' An empty parent gets the node directly; otherwise the children are
                        ' searched by SIDSito first, so reloading the same site does not add a
                        ' duplicate.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoNuovo = NodoPadre.Nodes.Add(DescrizioneSito)
                            NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Sito)
                            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            NodoNuovo.Tag.SIDSito = SIDSito
                            ' IndexOfKey returns -1 when the key is missing from the image list,
                            ' and the node then falls back to the tree's default image.
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                        Else

                            ' The loop runs once per child (index 0 to Count - 1) while
                            ' NodoCorrente walks the siblings through NextNode, and it does not
                            ' stop at a match. Example: children with SIDSito A and B and a first
                            ' row with B give i = 0 with no match and i = 1 with a match, so
                            ' Trovato ends True and nothing is added.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Each existing child's Tag is read late-bound for SIDSito, so
                                ' every child under this parent must expose that member with a
                                ' value convertible to Guid.
                                If CType(NodoCorrente.Tag.SIDSito, Guid) = SIDSito Then
                                    Trovato = True
                                    NodoNuovo = NodoCorrente

                                    ' Only the text is refreshed; the matched node keeps its Tag,
                                    ' icon and position among its siblings.
                                    NodoNuovo.Text = DescrizioneSito

                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            ' A site not already present is appended after the existing children,
                            ' not inserted in description order.
                            If Not Trovato Then
                                NodoNuovo = NodoPadre.Nodes.Add(DescrizioneSito)
                                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Sito)
                                NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoNuovo.Tag.SIDSito = SIDSito
                                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO)
                            End If
                        End If

                    End If
                End With
            Else

                ' Reached only when ExecuteReader threw; the placeholder is tagged AccessoNegato,
                ' gets no identifiers and shows the forbidden-site icon.
                NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoNuovo.ForeColor = Color.Red
                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.AccessoNegato)
                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)
                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_SITO_VIETATO)

            End If
            Finally
                ConnessioneADB.Close()
            End Try

        Else
            ' The message joins three resource strings with the exception text kept in Risposta
            ' when Open failed.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Risposta, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Works like CaricaSitiPrimoValore one level down: it loads the first building of the parent's
    ''' site, filtered also by organisation and area, and adds or renames the matching child.
    ''' NodoPadre.Tag is used late-bound and must expose ConfigurazioneLanleRix, SIDOrganizzazione,
    ''' SIDArea and SIDSito, which the site nodes built above carry.
    ''' </summary>
    Private Sub CaricaBuildingsPrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoNuovo As New TreeNode
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        Dim i As Integer
        Dim Risposta As String

        Dim ConnessioneADB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader

        Dim Errore As Boolean
        Dim ErroreRisposta As Boolean

        Dim Query As String

        Dim NodoCorrente As TreeNode

        Dim Trovato As Boolean

        Dim SIDBuilding As Guid
        Dim DescrizioneBuilding As String

        Try
            ConnessioneADB.Open()
        Catch ex As Exception
            Errore = True
            Risposta = ex.Message
        End Try

        If Not Errore Then
            Query = "Select SIDBuilding, DescrizioneBuilding"
            Query &= " from Buildings"
            Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and SIDArea = @SIDArea"
            Query &= "   and SIDSito = @SIDSito"
            Query &= " order by DescrizioneBuilding"
            Comando = New SqlCommand(Query, ConnessioneADB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            ' Adding SIDSito narrows the search to one site; a building row must match all three
            ' identifiers.
            Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRisposta = True
                Risposta = ex.Message
            End Try
            Try
            If Not ErroreRisposta Then
                With Reader
                    If .HasRows Then
                        ' Only the first building in DescrizioneBuilding order is taken; an empty
                        ' result leaves the tree unchanged.
                        .Read()
                        SIDBuilding = .GetGuid(0)
                        DescrizioneBuilding = .GetString(1).Trim

                        NodoCorrente = NodoPadre.FirstNode
                        Trovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoNuovo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                            NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            ' Copying all four identifiers lets this node serve as NodoPadre for
                            ' CaricaPianiPrimoValore, which reads SIDSito and SIDBuilding from it.
                            NodoNuovo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            NodoNuovo.Tag.SIDBuilding = SIDBuilding
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                        Else

                            ' Same full sibling walk as for sites, matched on SIDBuilding, so
                            ' every child here must expose that member.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoCorrente.Tag.SIDBuilding, Guid) = SIDBuilding Then
                                    Trovato = True
                                    NodoNuovo = NodoCorrente

                                    ' An existing building node only has its text updated; its Tag
                                    ' and icon are not rebuilt.
                                    NodoNuovo.Text = DescrizioneBuilding

                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            If Not Trovato Then
                                NodoNuovo = NodoPadre.Nodes.Add(DescrizioneBuilding)
                                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Building)
                                NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoNuovo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                NodoNuovo.Tag.SIDBuilding = SIDBuilding
                                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING)
                            End If
                        End If

                    End If
                End With
            Else

                NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoNuovo.ForeColor = Color.Red
                ' This placeholder is tagged Vuoto, not AccessoNegato as in the site loader,
                ' although it shows the same access-denied text.
                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)
                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_BUILDING_VIETATO)

            End If

            Finally
                ' The connection is closed here on every path that got past a successful Open.
                ConnessioneADB.Close()
            End Try

        Else
            ' Shown only when opening the connection failed; in that case the tree is left
            ' untouched.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Risposta, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

    ''' <summary>
    ''' Loads the first floor of the parent's building, filtered by organisation, area, site and
    ''' building, and adds it as a child or renames the matching child. NodoPadre.Tag is used
    ''' late-bound and must expose ConfigurazioneLanleRix and all four identifiers, as the building
    ''' nodes created above do.
    ''' </summary>
    Private Sub CaricaPianiPrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoNuovo As New TreeNode
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix

        Dim i As Integer
        Dim Risposta As String

        Dim ConnessioneADB As New SqlConnection(LogiXSP_internal.StringaConnessione(NomeServer_internal, NomeDataBase_internal))
        Dim Comando As SqlCommand
        Dim Reader As SqlDataReader

        Dim Errore As Boolean
        Dim ErroreRisposta As Boolean

        Dim Query As String

        Dim NodoCorrente As TreeNode

        Dim Trovato As Boolean

        Dim SIDPiano As Guid
        Dim DescrizionePiano As String

        Try
            ConnessioneADB.Open()
        Catch ex As Exception
            Errore = True
            Risposta = ex.Message
        End Try

        If Not Errore Then
            Query = "Select SIDPiano, DescrizionePiano"
            Query &= " from Piani"
            Query &= " where SIDOrganizzazione = @SIDOrganizzazione"
            Query &= "   and SIDArea = @SIDArea"
            Query &= "   and SIDSito = @SIDSito"
            Query &= "   and SIDBuilding = @SIDBuilding"
            Query &= " order by DescrizionePiano"
            Comando = New SqlCommand(Query, ConnessioneADB)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            Comando.Parameters.AddWithValue("@SIDArea", NodoPadre.Tag.SIDArea.ToString)
            Comando.Parameters.AddWithValue("@SIDSito", NodoPadre.Tag.SIDSito.ToString)
            ' A floor row must match all four identifiers, so the parent needs SIDBuilding as well
            ' as the identifiers of the levels above it.
            Comando.Parameters.AddWithValue("@SIDBuilding", NodoPadre.Tag.SIDBuilding.ToString)
            Try
                Reader = Comando.ExecuteReader
            Catch ex As Exception
                ErroreRisposta = True
                Risposta = ex.Message
            End Try
            Try
            If Not ErroreRisposta Then
                With Reader
                    If .HasRows Then
                        ' One Read only: the first floor in DescrizionePiano order becomes the
                        ' child, and any others are ignored.
                        .Read()
                        SIDPiano = .GetGuid(0)
                        DescrizionePiano = .GetString(1).Trim

                        NodoCorrente = NodoPadre.FirstNode
                        Trovato = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoNuovo = NodoPadre.Nodes.Add(DescrizionePiano)
                            NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Piano)
                            NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                            NodoNuovo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                            NodoNuovo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                            ' The floor node carries the whole chain of identifiers down to
                            ' SIDPiano, so each ancestor's identifier can be read from its own
                            ' Tag.
                            NodoNuovo.Tag.SIDPiano = SIDPiano
                            NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                            NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                        Else

                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Matching is on SIDPiano alone; every child is visited even after
                                ' a match, and a match only updates the text.
                                If CType(NodoCorrente.Tag.SIDPiano, Guid) = SIDPiano Then
                                    Trovato = True
                                    NodoNuovo = NodoCorrente

                                    NodoNuovo.Text = DescrizionePiano

                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            If Not Trovato Then
                                ' An unmatched floor is appended at the end of the children with
                                ' the floor icon.
                                NodoNuovo = NodoPadre.Nodes.Add(DescrizionePiano)
                                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Piano)
                                NodoNuovo.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoNuovo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoNuovo.Tag.SIDArea = NodoPadre.Tag.SIDArea
                                NodoNuovo.Tag.SIDSito = NodoPadre.Tag.SIDSito
                                NodoNuovo.Tag.SIDBuilding = NodoPadre.Tag.SIDBuilding
                                NodoNuovo.Tag.SIDPiano = SIDPiano
                                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO)
                            End If
                        End If

                    End If
                End With
            Else

                NodoNuovo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoNuovo.ForeColor = Color.Red
                ' The red placeholder carries only its Vuoto type and the forbidden-floor icon,
                ' with no identifiers set.
                NodoNuovo.Tag = New TipoNodo(TipoNodoAlberoStruttura.Vuoto)
                NodoNuovo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)
                NodoNuovo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_PIANO_VIETATO)

            End If

            Finally
                ' Closing happens even if reading the row throws, and the exception then continues
                ' to the caller.
                ConnessioneADB.Close()
            End Try

        Else
            ' Same message as the other two loaders: the resource texts followed by the exception
            ' message from the failed Open.
            MsgBox(My.Resources.Errore_durante_la_connessione_al_database & ". " & My.Resources.Il_sistema_ha_risposto_con_il_messaggio & ": " & Risposta, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If

    End Sub

End Class
