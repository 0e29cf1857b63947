' Fills a TreeView branch with the support-group types authorized for approval for the current
' organization and problem type, read from TipiProblema1GruppiSupportoAutorizzatiApprovazione. The
' level-1 loader runs three queries in order on one connection. The first checks for a generic row
' keyed by GUID_NULLO and, if one exists, adds an "all groups" node; the second finds the
' GUID_SISTEMA group and adds it with a Predefinito suffix; the third adds the remaining groups
' sorted by description. Each real level-1 node is handed to the level-2 loader, which repeats the
' same three steps filtered by that node's SIDTipoGruppoSupporto1 and passes each level-2 node on
' to CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto. Both loaders read
' SIDOrganizzazione, SIDTipoProblema1, NomeServer and NomeDatabase from the class and store group
' ids in each node's Tag as a TipoNodo. Each loader stops at its first failed step after showing
' the error message.
Option Explicit On

Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region " Methods "

#Region " UI "

    ''' <summary>
    ''' Rebuilds the children of NodoPadre; the node itself is never reassigned, only its Nodes
    ''' collection changes. Children are appended in a fixed order: the optional "all groups" node,
    ''' the optional predefined node, then the other groups sorted alphabetically, each followed at
    ''' once by its own level-2 subtree. For example, with a generic row, the system group and
    ''' groups "B" and "A", the branch reads: all groups, system group (Predefinito), A, B.
    ''' </summary>
    Sub CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)

        ' Column ordinal for the reader, reset to 0 for each record so that 0, 1 and 2 match the
        ' select-list order: group id, description, then the Boolean function result. Reordering
        ' the select list without changing these reads would break them.
        Dim Indice As Integer = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        ' Starts as Nothing so the Finally block can tell whether any reader was created. Each
        ' query overwrites it, so Finally only reaches the reader assigned last.
        Dim ListaRecord As SqlDataReader = Nothing
        ' One failure flag shared by every step. Once the open or any query sets it, all later
        ' steps are skipped, so the branch can be left partly filled with the nodes added before
        ' the failure.
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        Dim SIDTipoGruppoSupporto1 As Guid
        ' Stays GUID_NULLO unless a predefined row is read; it is used only to tag the predefined
        ' node.
        Dim SIDTipoGruppoSupporto1Predefinito As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto1 As String
        Dim NodoGruppoSupporto1 As TreeNode
        ' Holds the third column of the current record, for the predefined node and for each loop
        ' record alike. False switches the node to the gray, struck-out style with the _VIETATO
        ' icon.
        Dim PredefinitoAbilitato As Boolean = False

        'Preparo la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        'Apro la connessione
        Try
            ' If opening fails, the message is shown and NodoPadre keeps its existing children,
            ' because the Clear below runs only after a successful open.
            Connessione.Open()
        Catch exception As Exception
            Errore = True
            MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'Se la connessione ha avuto successo
        If Not Errore = True Then
            ' The Finally of this Try closes the reader and the connection on every exit once the
            ' connection is open. That includes exceptions from node, font or Tag code, which the
            ' inner Catch blocks do not cover because they wrap only ExecuteReader.
            Try

            'Rimuovo eventuali nodi del TreeView
            NodoPadre.Nodes.Clear()

            'Determino se il TipoProblema1 prevede un Gruppo di Supporto1 generico che agisce su tutta l'Organizzazione
            StringaSQL = "select SIDTipoGruppoSupporto1"
            ' The first query only tests whether a row exists. It looks for a row whose
            ' SIDTipoGruppoSupporto1 equals the GUID_NULLO marker, meaning one entry covers every
            ' group; the selected value itself is never read.
            StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL &= "   and SIDTipoGruppoSupporto1 = @GuidNullo"

            'Preparo il comando
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            ' Every query below gets a fresh SqlCommand, so the same parameter names are added
            ' again each time. AddWithValue infers each SQL type from the Guid value passed.
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)

            'Eseguo la query
            Try
                ListaRecord = Comando.ExecuteReader()
            Catch exception As Exception
                Errore = True
                MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se la query ha avuto successo
            If Not Errore = True Then

                'Se la query ha restituito uno o più record
                With ListaRecord
                    ' HasRows is all that matters here: one or several generic rows produce a
                    ' single "all" node.
                    If .HasRows = True Then
                        'Aggiungo il nodo Tutti
                        NodoGruppoSupporto1 = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_GRUPPI_AUTORIZZATI_ALLA_CHIUSURA)
                        ' The "all" node uses the same TipoNodo kind as real groups but is tagged
                        ' with GUID_NULLO as its id, and no level-2 subtree is loaded for it.
                        NodoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1)
                        ' ImageIndex and SelectedImageIndex are both looked up by key in
                        ' Icone.ImageListDinamica and given the same value, so the icon does not
                        ' change when the node is selected.
                        NodoGruppoSupporto1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        NodoGruppoSupporto1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        ' Tag is typed Object and only Option Explicit is set, so this member
                        ' assignment is late-bound and resolved against the TipoNodo at run time.
                        NodoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO
                    End If

                    'Chiudo il DataReader
                    .Close()
                End With

                'Carico il GruppoSupporto1 predefinito (quello di Sistema)
                StringaSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                ' The third column calls dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione
                ' with the organization, the problem type and the row's level-1 group, with
                ' GUID_NULLO in the other positions. Its result is read below with GetBoolean, so
                ' it must come back as a bit.
                StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                StringaSQL &= "         @SIDTipoProblema1,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         @GuidNullo)"
                StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                StringaSQL &= " inner join TipiGruppoSupporto1"
                StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                StringaSQL &= " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo"
                ' Combined with this condition, only the GUID_SISTEMA entry passes, so the query
                ' returns at most that group. Distinct folds identical result rows into one, such
                ' as the same level-1 group stored with several level-2 entries, since the
                ' function arguments here depend only on the level-1 id.
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @GuidSistema"

                'Preparo il comando per caricare il Predefinito
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                'Eseguo la query
                Try
                    ' On failure Errore is set and every later step of this method is skipped.
                    ' ListaRecord then still refers to the reader already closed above.
                    ListaRecord = Comando.ExecuteReader()
                Catch exception As Exception
                    Errore = True
                    MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se la query ha avuto successo
                If Not Errore = True Then

                    'Se la query ha restituito uno o più record
                    With ListaRecord
                        ' Only the first record is read. Any further records are ignored and
                        ' discarded when the reader is closed.
                        If .HasRows = True Then

                            'Leggo il record
                            .Read()

                            'Leggo il SIDTipoGruppoSupporto1
                            Indice = 0
                            SIDTipoGruppoSupporto1Predefinito = .GetGuid(Indice)

                            'Leggo la Descrizione del GruppoSupporto1 e aggiungo la stringa (Predefinito)
                            Indice += 1
                            ' Trim drops surrounding spaces before the suffix is added. For
                            ' example, "  Rete  " becomes "Rete", followed by " (", the
                            ' Predefinito resource text, and ")".
                            DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"

                            'Leggo se il GruppoSupporto1 è abilitato
                            Indice += 1
                            PredefinitoAbilitato = .GetBoolean(Indice)

                            'Aggiungo il nodo
                            NodoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                            ' The predefined node is tagged with the system id because the level-2
                            ' loader reads SIDTipoGruppoSupporto1 back from this Tag. That call
                            ' runs while this reader is still open, which works because the nested
                            ' loader opens its own SqlConnection.
                            NodoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1)
                            NodoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1Predefinito
                            If Not PredefinitoAbilitato = True Then
                                NodoGruppoSupporto1.ForeColor = Color.Gray
                                ' The strike-out font keeps the TreeView's current style and adds
                                ' Strikeout with a bitwise Or; for example, Bold becomes Bold Or
                                ' Strikeout. A new Font object is created for every disabled node.
                                NodoGruppoSupporto1.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoGruppoSupporto1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                NodoGruppoSupporto1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                            Else
                                NodoGruppoSupporto1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                NodoGruppoSupporto1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                            End If

                            'Carico tutti i TipiGruppoSupporto2 che dipendono dal TipoGruppoSupporto1
                            Call CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoGruppoSupporto1)

                        End If

                        'Chiudo il DataReader
                        .Close()
                    End With

                    'Carico tutti i GruppiSupporto1 escluso quelli predefiniti e quello di Sistema
                    StringaSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
                    StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                    StringaSQL &= "         @SIDTipoProblema1,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         @GuidNullo)"
                    StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                    StringaSQL &= " inner join TipiGruppoSupporto1"
                    StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    StringaSQL &= " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidNullo"
                    ' Both the generic GUID_NULLO row and the system group shown above are
                    ' excluded here, so neither appears twice.
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 <> @GuidSistema"
                    ' The sort applies only to these remaining groups. The "all" and predefined
                    ' nodes were appended first and stay at the top.
                    StringaSQL &= " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

                    'Preparo il comando per caricare i GruppiSupporto1
                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                    'Eseguo la query
                    Try
                        ' If this query fails, the "all" and predefined nodes already added, with
                        ' their subtrees, remain in the tree.
                        ListaRecord = Comando.ExecuteReader()
                    Catch exception As Exception
                        Errore = True
                        MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    'Se la query ha avuto successo
                    If Not Errore = True Then

                        'Se la query ha restituito uno o più record
                        With ListaRecord
                            ' With no rows, nothing is added and the reader is simply closed.
                            If .HasRows = True Then

                                'Leggo tutti i record rimanenti
                                Do While .Read()

                                    'Resetto l'indice delle colonne da leggere
                                    Indice = 0

                                    'Leggo il SIDTipoGruppoSupporto1
                                    SIDTipoGruppoSupporto1 = .GetGuid(Indice)

                                    'Leggo la Descrizione del GruppoSupporto1
                                    Indice += 1
                                    ' Unlike the predefined node, these descriptions get no
                                    ' suffix.
                                    DescrizioneTipoGruppoSupporto1 = Trim(.GetString(Indice))

                                    'Leggo se il GruppoSupporto1 è abilitato
                                    Indice += 1
                                    PredefinitoAbilitato = .GetBoolean(Indice)

                                    'Aggiungo il nodo
                                    NodoGruppoSupporto1 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto1)
                                    ' Each node is tagged and styled before its level-2 subtree is
                                    ' loaded. The nested call runs once per record while this
                                    ' reader stays open; with the predefined group plus two
                                    ' others, the level-2 loader runs three times, opening and
                                    ' closing three more connections in turn.
                                    NodoGruppoSupporto1.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto1)
                                    NodoGruppoSupporto1.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    If Not PredefinitoAbilitato = True Then
                                        NodoGruppoSupporto1.ForeColor = Color.Gray
                                        NodoGruppoSupporto1.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoGruppoSupporto1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                        NodoGruppoSupporto1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                                    Else
                                        NodoGruppoSupporto1.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                        NodoGruppoSupporto1.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                                    End If

                                    'Carico tutti i TipiGruppoSupporto2 che dipendono dal TipoGruppoSupporto1
                                    Call CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(NodoGruppoSupporto1)

                                Loop

                            End If

                            'Chiudo il DataReader
                            .Close()
                        End With

                    End If

                End If

            End If

            Finally
            'Chiudo la connessione
            If ListaRecord IsNot Nothing Then ListaRecord.Close()
            ' The reader is closed before its connection. When a With block has already closed it,
            ' closing it again does nothing.
            Connessione.Close()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the level-1 loader one level down. It clears NodoPadre, then adds an optional "all
    ''' below" node, the GUID_SISTEMA level-2 group with the Predefinito suffix, and the remaining
    ''' level-2 groups sorted by description. Every query is restricted to the level-1 group taken
    ''' from NodoPadre's Tag.
    ''' </summary>
    Sub CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)

        Dim Indice As Integer = 0

        Dim Connessione As SqlConnection
        Dim Comando As SqlCommand
        Dim ListaRecord As SqlDataReader = Nothing
        Dim Errore As Boolean
        Dim StringaSQL As String = ""

        ' NodoPadre must carry a Tag exposing SIDTipoGruppoSupporto1, as the level-1 loader sets
        ' it. The Guid is read once through late binding, before any connection is opened, and is
        ' then copied into every child's Tag.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid
        ' Stays GUID_NULLO unless a predefined level-2 row is read.
        Dim SIDTipoGruppoSupporto2Predefinito As Guid = GUID_NULLO
        Dim DescrizioneTipoGruppoSupporto2 As String
        Dim NodoGruppoSupporto2 As TreeNode
        Dim PredefinitoAbilitato As Boolean = False

        'Preparo la connessione
        Connessione = New SqlClient.SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        'Apro la connessione
        Try
            ' Failure handling matches level 1: a failed open leaves NodoPadre's children
            ' untouched and skips everything else.
            Connessione.Open()
        Catch exception As Exception
            Errore = True
            MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        'Se la connessione ha avuto successo
        If Not Errore = True Then
            ' As in the level-1 loader, this Finally closes the reader and the connection however
            ' the block exits, including exceptions outside the ExecuteReader catches.
            Try

            'Rimuovo eventuali nodi del TreeView
            NodoPadre.Nodes.Clear()

            'Determino se il TipoProblema1 prevede un Gruppo di Supporto2 generico che segue tutta l'Organizzazione
            StringaSQL = "select SIDTipoGruppoSupporto2"
            StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
            StringaSQL &= " where SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL &= "   and SIDTipoProblema1 = @SIDTipoProblema1"
            StringaSQL &= "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            ' The existence check matches this level-1 group with a GUID_NULLO level-2 id, meaning
            ' one entry covers every level-2 group under this parent.
            StringaSQL &= "   and SIDTipoGruppoSupporto2 = @GuidNullo"

            'Preparo il comando
            Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)

            'Eseguo la query
            Try
                ListaRecord = Comando.ExecuteReader()
            Catch exception As Exception
                Errore = True
                MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            'Se la query ha avuto successo
            If Not Errore = True Then

                'Se la query ha restituito uno o più record
                With ListaRecord
                    If .HasRows = True Then
                        'Aggiungo il nodo Tutti
                        NodoGruppoSupporto2 = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        ' The "all below" node carries both ids: the parent's level-1 id and
                        ' GUID_NULLO for level 2. No further subtree is loaded for it.
                        NodoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2)
                        NodoGruppoSupporto2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoGruppoSupporto2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                        NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO
                    End If

                    'Chiudo il DataReader
                    .Close()
                End With

                'Carico il GruppoSupporto2 predefinito (quello di Sistema)
                StringaSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                StringaSQL &= "         @SIDTipoProblema1,"
                StringaSQL &= "         @GuidNullo,"
                StringaSQL &= "         @GuidNullo,"
                ' Here the function also receives the row's SIDTipoGruppoSupporto2, so the Boolean
                ' column can differ for each level-2 group under the same parent.
                StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                StringaSQL &= "         @GuidNullo)"
                StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                StringaSQL &= " inner join TipiGruppoSupporto1"
                StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                ' The join to TipiGruppoSupporto2 matches organization, level-1 id and level-2 id
                ' together to supply the level-2 description. The join to TipiGruppoSupporto1
                ' keeps only rows whose level-1 group exists there.
                StringaSQL &= " inner join TipiGruppoSupporto2"
                StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                StringaSQL &= " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidNullo"
                ' Together with the level-1 filter, this returns at most the GUID_SISTEMA level-2
                ' entry under this parent.
                StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = @GuidSistema"

                'Preparo il comando per caricare il Predefinito
                Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                'Eseguo la query
                Try
                    ' A failure here sets Errore, so the predefined and remaining level-2 groups
                    ' are skipped and only the "all below" node, if any, stays.
                    ListaRecord = Comando.ExecuteReader()
                Catch exception As Exception
                    Errore = True
                    MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                'Se la query ha avuto successo
                If Not Errore = True Then

                    'Se la query ha restituito uno o più record
                    With ListaRecord
                        ' Only the first record is used, as at level 1.
                        If .HasRows = True Then

                            'Leggo il record
                            .Read()

                            'Leggo il SIDTipoGruppoSupporto2
                            Indice = 0
                            SIDTipoGruppoSupporto2Predefinito = .GetGuid(Indice)

                            'Leggo la Descrizione del GruppoSupporto2 e aggiungo la stringa (Predefinito)
                            Indice += 1
                            DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Indice)) & " (" & My.Resources.Predefinito & ")"

                            'Leggo se il GruppoSupporto2 è abilitato
                            Indice += 1
                            PredefinitoAbilitato = .GetBoolean(Indice)

                            'Aggiungo il nodo
                            NodoGruppoSupporto2 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                            NodoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2)
                            ' The Tag gets both the parent's level-1 id and the system level-2 id,
                            ' which the next loader needs to identify this node.
                            NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2Predefinito
                            If Not PredefinitoAbilitato = True Then
                                NodoGruppoSupporto2.ForeColor = Color.Gray
                                ' Same strike-out font rule as level 1, with the level-2 _VIETATO
                                ' icon for disabled groups.
                                NodoGruppoSupporto2.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                NodoGruppoSupporto2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                NodoGruppoSupporto2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                            Else
                                NodoGruppoSupporto2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                ' After styling, this node goes to
                                ' CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto
                                ' while this reader is still open on its own connection.
                                NodoGruppoSupporto2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                            End If

                            'Carico tutti i Gruppisupporto che dipendono dal TipoGruppoSupporto2
                            Call CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoGruppoSupporto2)

                        End If

                        'Chiudo il DataReader
                        .Close()
                    End With

                    'Carico tutti i GruppiSupporto2 escluso quelli predefiniti e quello di Sistema
                    StringaSQL = "select distinct TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
                    StringaSQL &= "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoApprovazione(@SIDOrganizzazione,"
                    StringaSQL &= "         @SIDTipoProblema1,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         @GuidNullo,"
                    StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1,"
                    StringaSQL &= "         TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2,"
                    StringaSQL &= "         @GuidNullo)"
                    StringaSQL &= " from TipiProblema1GruppiSupportoAutorizzatiApprovazione"
                    StringaSQL &= " inner join TipiGruppoSupporto1"
                    StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    StringaSQL &= " inner join TipiGruppoSupporto2"
                    StringaSQL &= "   on TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    StringaSQL &= " where TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDOrganizzazione = @SIDOrganizzazione"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoProblema1 = @SIDTipoProblema1"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidNullo"
                    ' Both the GUID_NULLO entry and the system level-2 group are excluded here, so
                    ' neither appears twice under the parent.
                    StringaSQL &= "   and TipiProblema1GruppiSupportoAutorizzatiApprovazione.SIDTipoGruppoSupporto2 <> @GuidSistema"
                    ' The sort covers only these remaining level-2 groups; the "all below" and
                    ' predefined nodes stay first.
                    StringaSQL &= " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

                    'Preparo il comando per caricare i GruppiSupporto2
                    Comando = New SqlClient.SqlCommand(StringaSQL, Connessione)
                    Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
                    Comando.Parameters.AddWithValue("@SIDTipoProblema1", SIDTipoProblema1)
                    Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
                    Comando.Parameters.AddWithValue("@GuidNullo", GUID_NULLO)
                    Comando.Parameters.AddWithValue("@GuidSistema", GUID_SISTEMA)

                    'Eseguo la query
                    Try
                        ' A failure here keeps the level-2 nodes already added above and stops
                        ' this loader; the level-1 loader then continues with its next record.
                        ListaRecord = Comando.ExecuteReader()
                    Catch exception As Exception
                        Errore = True
                        MsgBox(exception.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    'Se la query ha avuto successo
                    If Not Errore = True Then

                        'Se la query ha restituito uno o più record
                        With ListaRecord
                            ' With no rows, no level-2 nodes are added beyond those created above.
                            If .HasRows = True Then

                                'Leggo tutti i record rimanenti
                                Do While .Read()

                                    'Resetto l'indice delle colonne da leggere
                                    Indice = 0

                                    'Leggo il SIDTipoGruppoSupporto2
                                    SIDTipoGruppoSupporto2 = .GetGuid(Indice)

                                    'Leggo la Descrizione del GruppoSupporto2
                                    Indice += 1
                                    ' No suffix is added to these descriptions, only Trim.
                                    DescrizioneTipoGruppoSupporto2 = Trim(.GetString(Indice))

                                    'Leggo se il GruppoSupporto2 è abilitato
                                    Indice += 1
                                    PredefinitoAbilitato = .GetBoolean(Indice)

                                    'Aggiungo il nodo
                                    NodoGruppoSupporto2 = NodoPadre.Nodes.Add(DescrizioneTipoGruppoSupporto2)
                                    NodoGruppoSupporto2.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1GruppiSupportoAutorizzatiApprovazioneTipoGruppoSupporto2)
                                    ' Every sibling reuses the same parent level-1 id captured at
                                    ' the start, so all nodes under one parent share it.
                                    NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                    NodoGruppoSupporto2.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                    ' A False third column gives the gray, struck-out style and
                                    ' _VIETATO icon. After styling, each node is passed to the
                                    ' next loader, once per record, while this reader stays open.
                                    If Not PredefinitoAbilitato = True Then
                                        NodoGruppoSupporto2.ForeColor = Color.Gray
                                        NodoGruppoSupporto2.NodeFont = New Font(TreeViewGruppiSupportoAutorizzatiApprovazione.Font, TreeViewGruppiSupportoAutorizzatiApprovazione.Font.Style Or FontStyle.Strikeout)
                                        NodoGruppoSupporto2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                        NodoGruppoSupporto2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                                    Else
                                        NodoGruppoSupporto2.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                        NodoGruppoSupporto2.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                                    End If

                                    'Carico tutti i Gruppisupporto che dipendono dal TipoGruppoSupporto2
                                    Call CaricaTipiProblema1GruppiSupportoAutorizzatiApprovazioneGruppiSupporto(NodoGruppoSupporto2)

                                Loop

                            End If

                            'Chiudo il DataReader
                            .Close()
                        End With

                    End If

                End If

            End If

            Finally
            'Chiudo la connessione
            If ListaRecord IsNot Nothing Then ListaRecord.Close()
            ' Runs on every exit once the connection is open; the reader is closed first, and
            ' closing one already closed has no further effect.
            Connessione.Close()
            End Try

        End If

    End Sub

#End Region

#End Region

End Class
