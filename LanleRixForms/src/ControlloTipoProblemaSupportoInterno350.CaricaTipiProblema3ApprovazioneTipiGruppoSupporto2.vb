' Builds the second level of a support-group tree under a node that stands for a first-level
' support-group type, for the problem type given by the class-level organization and problem-type
' identifiers. The single method clears the node's children and then runs three queries in turn on
' one connection. The first adds a catch-all child when a row with the null second-level
' identifier exists. The second adds the entry for the system identifier with a suffix, and the
' third adds every other second-level type sorted by description. Each real type node is marked
' allowed or forbidden from a database function's result, then passed to
' CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneGruppiSupporto to load its own children,
' while a shared Errore flag stops later steps after a failure.
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient
Imports LanleRix.Registry
Imports LanleRix.Storages

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' The parent node is changed in place: its existing children are removed and replaced by the
    ''' nodes built here.
    ''' </summary>
    Public Sub CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)

        Dim i As Integer = 0
        Dim cn As SqlConnection
        Dim cm As SqlCommand
        Dim dr As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim Testo As String = ""

        ' Tag is read late-bound, so a Tag without a SIDTipoGruppoSupporto1 member fails at run
        ' time before any connection is opened; the value filters every query below and is copied
        ' into each child's Tag.
        Dim SIDTipoGruppoSupporto1 As Guid = CType(NodoPadre.Tag.SIDTipoGruppoSupporto1, Guid)
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim TipoGruppoSupporto2Predefinito As Boolean = False

        Dim NodoFiglio As TreeNode

        'Cerco i gruppi di supporto associati al gruppo di supporto passato come parametro
        cn = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))
        ' A failed open only shows the message and sets Errore, so the whole loading block is
        ' skipped and the parent keeps its old children, because Nodes.Clear runs only after a
        ' successful open.
        Try
            cn.Open()
        Catch ex As Exception
            Errore = True
            MsgBox(ex.Message, CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Critical), MsgBoxStyle), My.Resources.Attenzione)
        End Try
        If Not Errore Then
            ' This Try has no Catch, so errors thrown while reading rows, such as a NULL
            ' description reaching GetString or a NULL function result reaching GetBoolean, reach
            ' the caller, but the Finally still closes reader and connection first.
            Try

            ' Clearing only after the connection is open makes a reload replace the child list
            ' rather than append a second copy of it.
            NodoPadre.Nodes.Clear()

            'Verifico se ci sono gruppi di gruppo di supporto per tutti
            Testo = "select SIDTipoGruppoSupporto2"
            ' The first query only tests for existence: a row whose second-level identifier equals
            ' GUID_NULLO produces the catch-all node, and none of its columns are read.
            Testo = Testo & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
            Testo = Testo & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
            Testo = Testo & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
            Testo = Testo & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
            Testo = Testo & "   and SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
            Testo = Testo & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
            Testo = Testo & "   and SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString() & "'"
            cm = New SqlCommand(Testo, cn)
            Try
                ' Only ExecuteReader is guarded; a failure sets Errore, which also skips the
                ' second and third queries because they sit inside the If below.
                dr = cm.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MsgBox(ex.Message, CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Critical), MsgBoxStyle), My.Resources.Attenzione)
            End Try
            If Not Errore Then
                With dr
                    If .HasRows Then
                        ' The catch-all node is added first, so it sits above the system entry and
                        ' the sorted list; it always gets the allowed icon and no children are
                        ' loaded for it.
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPONODO_TIPOGRUPPOSUPPORTO2) 'TIPONODO_TIPOGRUPPOSUPPORTO2
                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        ' GUID_NULLO in the group-two slot of the Tag sets this node apart from
                        ' the type nodes added below, which carry their own identifier.
                        NodoFiglio.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, since a SqlConnection without multiple active result sets allows
                    ' only one open reader at a time.
                    .Close()
                End With

                ' Column order matters: the reads below take index 0 as the group-two identifier,
                ' 1 as the description and 2 as the function result, read with GetBoolean, so the
                ' function must return a bit value.
                Testo = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                Testo = Testo & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                Testo = Testo & "         '" & SIDTipoProblema1.ToString() & "',"
                Testo = Testo & "         '" & SIDTipoProblema2.ToString() & "',"
                ' The function gets the organization, problem levels one and two, GUID_NULLO in
                ' the fourth and last positions, and the row's own group-one and group-two
                ' identifiers, so its result is worked out per returned row.
                Testo = Testo & "         '" & GUID_NULLO.ToString() & "',"
                Testo = Testo & "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                Testo = Testo & "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                Testo = Testo & "         '" & GUID_NULLO.ToString() & "')"
                Testo = Testo & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                Testo = Testo & " inner join TipiGruppoSupporto1"
                Testo = Testo & "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Testo = Testo & " inner join TipiGruppoSupporto2"
                Testo = Testo & "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Testo = Testo & " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString() & "'"
                ' With this equality the second query returns only the type whose identifier is
                ' GUID_SISTEMA, so at most this one entry is shown with the suffix.
                Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString() & "'"
                cm = New SqlCommand(Testo, cn)
                Try
                    dr = cm.ExecuteReader()
                Catch ex As Exception
                    Errore = True
                    MsgBox(ex.Message, CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Critical), MsgBoxStyle), My.Resources.Attenzione)
                End Try
                If Not Errore Then
                    With dr
                        If .HasRows Then
                            ' Only one row is consumed here; any further rows of this result are
                            ' left unread and discarded when the reader closes.
                            .Read()

                            'Inizializzazione delle variabili
                            i = 0

                            'Identificazione del tipo gruppo supporto
                            SIDTipoGruppoSupporto2 = .GetGuid(i)
                            ' Unlike the third query's nodes, the system entry's description is
                            ' trimmed and then followed by the Predefinito resource text in
                            ' parentheses, so a stored value "  Base " becomes "Base (" plus that
                            ' text plus ")".
                            i = i + 1

                            'Identificazione della descrizione del tipo gruppo supporto
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(i)) & " (" & My.Resources.Predefinito & ")"
                            i = i + 1

                            ' The third column drives the node's look below: False marks the type
                            ' as forbidden, True as allowed.
                            TipoGruppoSupporto2Predefinito = .GetBoolean(i)

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                            NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPONODO_TIPOGRUPPOSUPPORTO2) 'TIPONODO_TIPOGRUPPOSUPPORTO2
                            NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            ' Example: when the function returns False for a type, its node is
                            ' drawn gray with strikeout and the forbidden icon; when it returns
                            ' True, the node keeps the tree's colour and font and gets the normal
                            ' icon.
                            If Not TipoGruppoSupporto2Predefinito Then

                                'Inserisco l'immagine del tipo gruppo di supporto vietato
                                NodoFiglio.ForeColor = Color.Gray
                                ' The new Font copies family and size from the tree's own font and
                                ' adds Strikeout to its current style, so a bold tree font stays
                                ' bold and is also struck through.
                                NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else

                                'Inserisco l'immagine del tipo gruppo di supporto consentito
                                NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If

                            'Dopo aver aggiunto il tipo di problema che è il primo nella select devo caricare anche le sue dipendenze
                            CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoFiglio)

                        End If
                        ' The child-loading call above runs while this reader is still open; the
                        ' reader is closed only after that call returns.
                        .Close()
                    End With

                    'Cliclo per prendere i nodi tipo gruppo supporto
                    Testo = "select distinct TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    ' The third query repeats the second one's columns, joins and function
                    ' arguments but excludes both GUID_NULLO and GUID_SISTEMA, so the catch-all
                    ' and system rows are never added a second time.
                    Testo = Testo & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione('" & SIDOrganizzazione.ToString() & "',"
                    Testo = Testo & "         '" & SIDTipoProblema1.ToString() & "',"
                    Testo = Testo & "         '" & SIDTipoProblema2.ToString() & "',"
                    Testo = Testo & "         '" & GUID_NULLO.ToString() & "',"
                    Testo = Testo & "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    Testo = Testo & "         TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                    Testo = Testo & "         '" & GUID_NULLO.ToString() & "')"
                    Testo = Testo & " from TipiProblema3GruppiSupportoAutorizzatiApprovazione"
                    Testo = Testo & " inner join TipiGruppoSupporto1"
                    Testo = Testo & "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Testo = Testo & " inner join TipiGruppoSupporto2"
                    Testo = Testo & "   on TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Testo = Testo & " where TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema3 = '" & SIDTipoProblema3.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString() & "'"
                    Testo = Testo & "   and TipiProblema3GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString() & "'"
                    ' Ordering by description gives the remaining nodes their alphabetical order;
                    ' they follow the catch-all and system nodes because Nodes.Add appends to the
                    ' end of the list.
                    Testo = Testo & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"
                    cm = New SqlCommand(Testo, cn)
                    Try
                        dr = cm.ExecuteReader()
                    Catch ex As Exception
                        Errore = True
                        MsgBox(ex.Message, CType((MsgBoxStyle.OkOnly + MsgBoxStyle.Critical), MsgBoxStyle), My.Resources.Attenzione)
                    End Try
                    If Not Errore Then
                        With dr
                            If .HasRows Then
                                ' Example: with a catch-all row, a system row, and rows Beta
                                ' (function False) and Alfa (True), the children end up as
                                ' catch-all, system entry with suffix, Alfa with the normal icon,
                                ' then Beta grayed and struck through.
                                While .Read()

                                    'Inizializzazione delle variabili
                                    i = 0

                                    'Identificazione del tipo gruppo supporto
                                    SIDTipoGruppoSupporto2 = .GetGuid(i)
                                    i = i + 1

                                    'Identificazione della descrizione del tipo gruppo supporto
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(i))
                                    i = i + 1

                                    ' Same index walk as the second query; i is reset to 0 at the
                                    ' start of each row, so the three reads always hit columns 0,
                                    ' 1 and 2.
                                    TipoGruppoSupporto2Predefinito = .GetBoolean(i)

                                    ' Each row gets a fresh node whose Tag holds the parent's
                                    ' group-one identifier and this row's group-two identifier
                                    ' before its children are loaded.
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.TIPONODO_TIPOGRUPPOSUPPORTO2) 'TIPONODO_TIPOGRUPPOSUPPORTO2
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoFiglio.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    If Not TipoGruppoSupporto2Predefinito Then

                                        'Inserisco l'immagine del tipo gruppo di supporto vietato
                                        NodoFiglio.ForeColor = Color.Gray
                                        NodoFiglio.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        'Inserisco l'immagine del tipo gruppo di supporto consentito
                                        NodoFiglio.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoFiglio.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If

                                    'Dopo aver aggiunto il tipo di problema che è il primo nella select devo caricare anche le sue dipendenze
                                    CaricaTipiProblema3GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoFiglio)

                                End While
                            End If
                            ' On normal completion the reader is closed here; if an exception left
                            ' a reader open, the Finally closes whichever one dr holds last.
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            'Chiusura della connessione
            If dr IsNot Nothing Then dr.Close()
            ' The connection is closed even when a query failed, because the Finally covers every
            ' step after a successful open.
            cn.Close()
            End Try
        End If
    End Sub

End Class
