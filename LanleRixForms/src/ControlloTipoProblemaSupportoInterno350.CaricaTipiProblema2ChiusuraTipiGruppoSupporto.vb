' Rebuilds two levels of a TreeView subtree from the
' TipiProblema2GruppiSupportoAutorizzatiChiusura table, filtered by the control's
' SIDOrganizzazione, SIDTipoProblema1 and SIDTipoProblema2 fields. The first method clears the
' node it is given and refills it with level-1 support group type nodes. It adds an "all" node
' when a row with a null level-1 id exists, then the GUID_SISTEMA row marked as default, then
' every other row sorted by description. For each level-1 node it calls the second method, which
' repeats the same pattern for level-2 types under that node and then calls
' CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto for each level-2 node. Each
' call opens its own connection, so a parent's reader stays open while the child level loads, and
' nodes for which dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura returns false are shown
' greyed and struck through.
Imports System.Data.SqlClient
Imports LanleRix.StoredProcedures

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

    ''' <summary>
    ''' Replaces all children of NodoPadre with level-1 group type nodes, each carrying a TipoNodo
    ''' tag, and builds the level-2 subtree under each one except the "all" node. The parent
    ''' reference is never reassigned, so ByRef has no effect on the caller.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(ByRef NodoPadre As TreeNode)

        'da richiamarsi SOLO per ricaricare !!!!
        'dovrebbero essersi già creati 2 livelli di nodi

        Dim IndiceDato As Integer = Nothing

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim MyReader As SqlDataReader = Nothing

        Dim bErrore As Boolean

        Dim StringaSQL As String = ""

        ' Overwritten for each row read, this holds the level-1 id that is copied into the tag of
        ' the node being built.
        Dim SIDTipoGruppoSupporto1 As System.Guid = GUID_NULLO
        Dim Descrizione As String

        Dim oNuovoNodo As TreeNode

        ' Holds the third result column, the function's verdict for the current row, which chooses
        ' between normal and struck-through styling.
        Dim bGruppoSupportoAutorizzatoSceltaUtente As Boolean = False

        ' The connection string comes from the control's NomeServer and NomeDatabase. Each call,
        ' including each nested call for a child level, opens a separate connection.
        MyConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            MyConnection.Open()
        Catch MyException As Exception
            ' If the connection cannot be opened, the method returns before the node is cleared,
            ' so the existing children remain as they were.
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        ' Everything after a successful open runs inside this Try, so each Exit Sub below still
        ' passes through the Finally that closes the reader and the connection.
        Try
        ' Clearing happens before any query. A query that fails after this point therefore leaves
        ' the node empty or only partly rebuilt.
        NodoPadre.Nodes.Clear()

        'innanzitutto l'opzione "tutti"
        StringaSQL = "select SIDTipoGruppoSupporto1"
        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
        ' Guid.ToString produces the hyphenated 36-character form, which SQL Server converts for
        ' comparison with a uniqueidentifier column. These three filters are repeated in every
        ' query below.
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        ' A row whose level-1 id equals GUID_NULLO stands for the "all" entry. This query only
        ' checks whether such a row exists.
        StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = '" & GUID_NULLO.ToString & "'"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        ' The message has already been shown here, and exiting goes through the Finally block.
        If bErrore Then

            Exit Sub

        End If

        With MyReader

            ' Only the presence of rows matters, so no column is read and Read is never called.
            If .HasRows Then

                oNuovoNodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)
                ' Tag is typed Object, so the property assignments on it below resolve at run time
                ' against TipoNodo.
                oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1)
                oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                ' The "all" node carries GUID_NULLO as its level-1 id, and no child level is
                ' loaded beneath it.
                oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = GUID_NULLO

            End If

            ' The reader must be closed before the next ExecuteReader on the same connection,
            ' because a connection allows only one open reader unless MARS is enabled.
            .Close()

        End With

        'ora gli altri
        StringaSQL = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
        ' The function receives, in order, the organization, the two problem type ids, GUID_NULLO,
        ' the row's level-1 id, then GUID_NULLO twice. Its result becomes the third column and is
        ' read as a Boolean.
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"

        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto1"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"

        StringaSQL = StringaSQL & " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
        ' Combined with the previous condition, this keeps only the GUID_SISTEMA row, so this
        ' query yields the default entry or nothing.
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        With MyReader

            If .HasRows Then

                ' Only the first row is consumed, so at most one default node is added even if the
                ' join returned more rows.
                .Read()

                IndiceDato = 0
                SIDTipoGruppoSupporto1 = .GetGuid(IndiceDato)

                IndiceDato = IndiceDato + 1
                ' The default entry gets a suffix. For example, a stored description of "Helpdesk
                ' " becomes "Helpdesk (" followed by the Predefinito resource text and ")".
                Descrizione = Trim(.GetString(IndiceDato)) & " (" & My.Resources.Predefinito & ")"

                IndiceDato = IndiceDato + 1
                ' GetBoolean needs a non-null bit from the function, and GetString on the previous
                ' column needs a non-null description; a NULL in either column raises an
                ' exception.
                bGruppoSupportoAutorizzatoSceltaUtente = .GetBoolean(IndiceDato)

                oNuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1)
                oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                ' A false result still adds the node, but shows it in grey with strikeout and the
                ' forbidden icon, so the user can see the group without it being presented as
                ' allowed.
                If Not bGruppoSupportoAutorizzatoSceltaUtente Then

                    oNuovoNodo.ForeColor = Drawing.Color.Gray
                    ' The new font keeps the tree's family, size and style and adds Strikeout. A
                    ' Bold tree font, for example, becomes Bold plus Strikeout.
                    oNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                    ' IndexOfKey returns -1 when the key is not in the image list, which leaves
                    ' the node without a picture.
                    oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                    oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)

                Else

                    oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                    oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                End If

                'ora continuo con la generazione del sottolivello
                CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(oNuovoNodo)

            End If

            ' When this runs, the child call has already filled the default node's subtree over
            ' its own connection. This reader stayed open on this connection throughout.
            .Close()

        End With

        'ora gli altri
        StringaSQL = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1, TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1,"
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"
        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"

        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto1"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"

        StringaSQL = StringaSQL & " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_NULLO.ToString & "'"
        ' Excluding both the null and the system ids keeps the "all" and default entries from
        ' appearing again among the ordinary nodes.
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiGruppoSupporto1.DescrizioneTipoGruppoSupporto1"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        With MyReader

            If .HasRows Then

                ' Each row becomes one node whose subtree is built before the next row is read.
                ' The nodes therefore appear in description order after the "all" and default
                ' nodes.
                While .Read

                    IndiceDato = 0
                    SIDTipoGruppoSupporto1 = .GetGuid(IndiceDato)

                    IndiceDato = IndiceDato + 1
                    ' Ordinary entries keep their trimmed description with no suffix.
                    Descrizione = Trim(.GetString(IndiceDato))

                    IndiceDato = IndiceDato + 1
                    bGruppoSupportoAutorizzatoSceltaUtente = .GetBoolean(IndiceDato)

                    oNuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                    oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto1)
                    oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1

                    If Not bGruppoSupportoAutorizzatoSceltaUtente Then

                        oNuovoNodo.ForeColor = Drawing.Color.Gray
                        oNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                        oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)
                        oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1_VIETATO)

                    Else

                        oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)
                        oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO1)

                    End If

                    'ora continuo con la generazione del sottolivello
                    CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(oNuovoNodo)

                End While

            End If

            ' Closing here only frees the connection. The Finally block below calls Close again,
            ' which has no effect on a reader that is already closed.
            .Close()

        End With

        Finally
        ' The reader variable still points to the last reader opened. Closing it and the
        ' connection here covers both normal completion and every early Exit Sub inside the Try.
        If MyReader IsNot Nothing Then MyReader.Close()
        MyConnection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Replaces all children of a level-1 node with level-2 group type nodes and, for each one
    ''' except "all", builds the next level through
    ''' CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto2(ByRef NodoPadre As TreeNode)

        'da richiamarsi SOLO per ricaricare !!!!
        'dovrebbero essersi già creati 2 livelli di nodi

        Dim IndiceDato As Integer = Nothing

        Dim MyConnection As SqlConnection
        Dim MyCommand As SqlCommand

        Dim MyReader As SqlDataReader = Nothing

        Dim bErrore As Boolean

        Dim StringaSQL As String = ""

        ' The level-1 id is read late-bound from the parent's tag before anything else. NodoPadre
        ' must therefore carry a tag with SIDTipoGruppoSupporto1, as every group node built by the
        ' first method does.
        Dim SIDTipoGruppoSupporto1 As System.Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As System.Guid = GUID_NULLO
        Dim Descrizione As String

        Dim oNuovoNodo As TreeNode

        Dim bGruppoSupportoAutorizzatoSceltaUtente As Boolean = False

        ' A separate connection is needed because, when this is called from the first method's
        ' loop, that method's reader is still open on its own connection.
        MyConnection = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            MyConnection.Open()
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        Try
        ' As at the first level, clearing follows a successful open, so a failed open leaves the
        ' old children visible.
        NodoPadre.Nodes.Clear()

        'innanzitutto l'opzione "tutti"
        StringaSQL = "select SIDTipoGruppoSupporto2"
        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"
        StringaSQL = StringaSQL & " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        ' At this level, the "all" row is the one matching the parent's level-1 id with a null
        ' level-2 id.
        StringaSQL = StringaSQL & "   and SIDTipoGruppoSupporto2 = '" & GUID_NULLO.ToString & "'"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        With MyReader

            If .HasRows Then

                oNuovoNodo = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2)
                oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                ' The "all" node records both ids, the parent's level-1 id and GUID_NULLO for
                ' level 2, and gets no children.
                oNuovoNodo.Tag.SIDTipoGruppoSupporto2 = GUID_NULLO

            End If

            ' Closed before the next query reuses the same connection.
            .Close()

        End With

        'ora gli altri
        StringaSQL = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
        ' Compared with the first level, the sixth function argument is now the row's level-2 id
        ' instead of GUID_NULLO.
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"

        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"

        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto1"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"

        ' Level-2 types are matched on organization, level-1 id and level-2 id together. A row
        ' whose level-2 id lacks a matching TipiGruppoSupporto2 entry for the same level-1 id is
        ' dropped.
        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto2"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"

        StringaSQL = StringaSQL & " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
        ' Only the GUID_SISTEMA row survives here, so this yields the level-2 default entry or
        ' nothing.
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = '" & GUID_SISTEMA.ToString & "'"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        With MyReader

            If .HasRows Then

                ' As at the first level, only the first row is used for the default node.
                .Read()

                IndiceDato = 0
                SIDTipoGruppoSupporto2 = .GetGuid(IndiceDato)

                IndiceDato = IndiceDato + 1
                ' The same suffix rule applies. For example, "Second line" becomes "Second line ("
                ' followed by the Predefinito text and ")".
                Descrizione = Trim(.GetString(IndiceDato)) & " (" & My.Resources.Predefinito & ")"

                IndiceDato = IndiceDato + 1
                bGruppoSupportoAutorizzatoSceltaUtente = .GetBoolean(IndiceDato)

                oNuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2)
                ' Each level-2 node stores the parent's level-1 id as well as its own level-2 id,
                ' so the next level can read both from the tag.
                oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                oNuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2

                ' The branches are written in the opposite order from the first level, but the
                ' outcome is the same: a true result gives the normal icon, and a false result
                ' gives grey, strikeout and the forbidden icon.
                If bGruppoSupportoAutorizzatoSceltaUtente Then

                    oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                    oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)

                Else

                    oNuovoNodo.ForeColor = Drawing.Color.Gray
                    oNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                    oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                    oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)

                End If

                'ora continuo con la generazione del sottolivello
                CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto(oNuovoNodo)

            End If

            ' By this point the next level has been built under the default node through its own
            ' connection.
            .Close()

        End With

        'ora gli altri
        StringaSQL = "select distinct TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2, TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2,"
        StringaSQL = StringaSQL & "   dbo.FNTipoProblemaGruppoSupportoAutorizzatoChiusura('" & SIDOrganizzazione.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema1.ToString & "',"
        StringaSQL = StringaSQL & "         '" & SIDTipoProblema2.ToString & "',"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "',"
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1,"
        StringaSQL = StringaSQL & "         TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2,"
        StringaSQL = StringaSQL & "         '" & GUID_NULLO.ToString & "')"

        StringaSQL = StringaSQL & " from TipiProblema2GruppiSupportoAutorizzatiChiusura"

        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto1"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"

        StringaSQL = StringaSQL & " inner join TipiGruppoSupporto2"
        StringaSQL = StringaSQL & "   on TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"

        StringaSQL = StringaSQL & " where TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_NULLO.ToString & "'"
        ' Excluding null and system level-2 ids keeps the "all" and default entries from being
        ' duplicated among the ordinary nodes.
        StringaSQL = StringaSQL & "   and TipiProblema2GruppiSupportoAutorizzatiChiusura.SIDTipoGruppoSupporto2 <> '" & GUID_SISTEMA.ToString & "'"
        StringaSQL = StringaSQL & " order by TipiGruppoSupporto2.DescrizioneTipoGruppoSupporto2"

        MyCommand = New SqlCommand(StringaSQL, MyConnection)
        Try
            MyReader = MyCommand.ExecuteReader
        Catch MyException As Exception
            bErrore = True
            MsgBox(MyException.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If bErrore Then

            Exit Sub

        End If

        With MyReader

            If .HasRows Then

                ' Each level-2 node gets its own subtree before the next row is read.
                While .Read

                    IndiceDato = 0
                    SIDTipoGruppoSupporto2 = .GetGuid(IndiceDato)

                    IndiceDato = IndiceDato + 1
                    Descrizione = Trim(.GetString(IndiceDato))

                    IndiceDato = IndiceDato + 1
                    ' The third column must be a non-null bit here too, or GetBoolean throws.
                    bGruppoSupportoAutorizzatoSceltaUtente = .GetBoolean(IndiceDato)

                    oNuovoNodo = NodoPadre.Nodes.Add(Descrizione)
                    oNuovoNodo.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2GruppoSupportoAutorizzatoChiusuraGruppoSupporto2)
                    oNuovoNodo.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                    oNuovoNodo.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2

                    If bGruppoSupportoAutorizzatoSceltaUtente Then

                        oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)
                        oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2)

                    Else

                        oNuovoNodo.ForeColor = Drawing.Color.Gray
                        oNuovoNodo.NodeFont = New Drawing.Font(TreeViewGruppiSupportoAutorizzatiChiusura.Font, TreeViewGruppiSupportoAutorizzatiChiusura.Font.Style Or Drawing.FontStyle.Strikeout)
                        oNuovoNodo.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)
                        oNuovoNodo.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_GRUPPOSUPPORTO2_VIETATO)

                    End If

                    'ora continuo con la generazione del sottolivello
                    CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraGruppiSupporto(oNuovoNodo)

                End While

            End If

            ' Freed here so that only the Finally block's redundant Close remains.
            .Close()

        End With

        Finally
        ' This runs on every exit once the connection has opened, including the Exit Sub paths
        ' after failed queries.
        If MyReader IsNot Nothing Then MyReader.Close()
        ' This closes only this level's connection. Connections opened by nested calls are closed
        ' by those calls.
        MyConnection.Close()
        End Try

    End Sub


End Class
