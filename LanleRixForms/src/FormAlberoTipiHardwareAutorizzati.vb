' Shows, in a modal form, the hardware types, producers and models authorized for one problem type
' at level 1, 2 or 3, and lets the user add, remove or reload those authorizations.
' ShowDialogConDati stores the connection settings, the organization and up to three problem-type
' keys in fields, then opens the dialog; the Load handler picks the level from which keys equal
' GUID_NULLO and builds one root tree. Each level has its own chain of loaders: a wildcard node, a
' default chain and one node per remaining type, each type loading its producers and each producer
' its models. Every loader opens its own connection and reads the keys its parent node stored in
' Tag, so a Tag must be filled before its children load. The right-click handler enables menu
' items by node kind, and the menu handlers either rebuild the tree or call a level-specific
' removal and prune nodes.
Option Explicit On

Imports System
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.ModuliComuni
Imports LanleRix.StoredProcedures
Imports System.Data.SqlClient

''' <summary>
''' Form state lives in the fields below. ShowDialogConDati is the only code here that writes them,
''' and every loader and menu handler reads them, so they hold one organization and problem-type
''' path for the whole life of the dialog. Rebuilding the tree re-reads the same fields, so a
''' refresh never changes the level or the organization shown.
''' </summary>
Public Class FormAlberoTipiHardwareAutorizzati

    ''' <summary>
    ''' Server name, passed to SP.StringaConnessione for every connection and to
    ''' CodiceIconaDinamicaPerSIDTipoHardware for nearly every hardware node; empty until
    ''' ShowDialogConDati assigns it.
    ''' </summary>
    Private NomeServer_internal As String = ""

    ''' <summary>
    ''' Database name, used alongside the server name in the same two places; empty until
    ''' ShowDialogConDati assigns it.
    ''' </summary>
    Private NomeDatabase_internal As String = ""

    ''' <summary>
    ''' Timeout handed to each SP and ModuliComuni instance and forwarded to the add dialog; 30
    ''' unless ShowDialogConDati supplies another value.
    ''' </summary>
    Private ConnectionTimeOut_internal As Short = 30S

    ''' <summary>
    ''' Organization key present in every WHERE clause, every join condition and every icon lookup;
    ''' it stays GUID_NULLO until ShowDialogConDati sets it.
    ''' </summary>
    Private SIDOrganizzazione_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Level-1 problem-type key; all three levels filter on it, because the level-2 and level-3
    ''' tables also carry SIDTipoProblema1.
    ''' </summary>
    Private SIDTipoProblema1_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Level-2 key. When it equals GUID_NULLO, the Load handler and the removal handler both work
    ''' at level 1, whatever the level-3 key holds.
    ''' </summary>
    Private SIDTipoProblema2_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Level-3 key. With a level-2 key set, GUID_NULLO here selects level 2 and any other value
    ''' selects level 3. Example: keys (A, B, GUID_NULLO) load level 2; (A, B, C) load level 3.
    ''' </summary>
    Private SIDTipoProblema3_internal As Guid = GUID_NULLO

    ''' <summary>
    ''' Icon source for the whole tree. Its ImageListDinamica is attached to the TreeView on load,
    ''' and node images are looked up in that same list, either by key through IndexOfKey or through
    ''' CodiceIconaDinamicaPerSIDTipoHardware.
    ''' </summary>
    Private Icone_internal As New Icone()

    ''' <summary>
    ''' Entry point for callers. The assignments come before ShowDialog because the Load event,
    ''' raised while the dialog opens, reads these fields to choose the level and fill the tree.
    ''' Setting them after the call would be too late, since ShowDialog only returns once the dialog
    ''' has closed.
    ''' </summary>
    Public Sub ShowDialogConDati(ByVal NomeServer As String, _
                                 ByVal NomeDatabase As String, _
                                 ByVal ConnectionTimeOut As Short, _
                                 ByVal SIDOrganizzazione As Guid, _
                                 ByVal SIDTipoProblema1 As Guid, _
                                 ByVal SIDTipoProblema2 As Guid, _
                                 ByVal SIDTipoProblema3 As Guid)

        NomeServer_internal = NomeServer

        NomeDatabase_internal = NomeDatabase

        ConnectionTimeOut_internal = ConnectionTimeOut

        SIDOrganizzazione_internal = SIDOrganizzazione

        SIDTipoProblema1_internal = SIDTipoProblema1

        SIDTipoProblema2_internal = SIDTipoProblema2

        SIDTipoProblema3_internal = SIDTipoProblema3

        Me.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs once when the dialog opens. It sets the title, builds exactly one root tree for the
    ''' level chosen below, then attaches the image list. Nothing else happens on load, so an empty
    ''' database result leaves just the root node with no children.
    ''' </summary>
    Private Sub FormListaTipiPostazioneAutorizzati_Load(ByVal sender As System.Object, _
                                                        ByVal e As System.EventArgs) Handles MyBase.Load

        GlobalizzaControlli()

        ' Level 2 is tested first, so GUID_NULLO there means level 1 whatever level 3 holds.
        ' Example: keys (A, GUID_NULLO, C) still load level 1 from
        ' TipiProblema1TipiHardwareAutorizzati.
        If SIDTipoProblema2_internal = GUID_NULLO Then
            CaricaTipiProblema1TipiHardwareAutorizzati()
        ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
            CaricaTipiProblema2TipiHardwareAutorizzati()
        Else
            CaricaTipiProblema3TipiHardwareAutorizzati()
        End If

        ' The image list is attached after the tree is filled. The nodes already hold their
        ' ImageIndex values, so their icons show as soon as the list is set. IndexOfKey returns -1
        ' for a key that is not in the list.
        TreeViewTipiHardwareAutorizzati.ImageList = Icone_internal.ImageListDinamica

    End Sub

    ''' <summary>
    ''' Public so the title can be set again from outside; it reads the localized resource, so the
    ''' text follows the current UI culture.
    ''' </summary>
    Public Sub GlobalizzaControlli()

        Me.Text = My.Resources.Tipi_di_oggetto_hardware_autorizzati

    End Sub

    ''' <summary>
    ''' Builds the level-1 tree under a new root tagged TipoProblema1. That tag kind is what later
    ''' enables Add and Refresh. The three loaders run in a fixed order: the wildcard node, then the
    ''' default chain, then the named types in description order. Each call appends another root, so
    ''' any caller that rebuilds must remove the old root first, as the menu handlers do.
    ''' </summary>
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzati()

        Dim nNodoTipiHardwareAutorizzatiRadice As TreeNode
        ' Nodes.Add appends the root at the end of the top-level collection and returns the
        ' created node, which the child loaders receive as their parent.
        nNodoTipiHardwareAutorizzatiRadice = TreeViewTipiHardwareAutorizzati.Nodes.Add(My.Resources.Radice)
        nNodoTipiHardwareAutorizzatiRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema1)
        ' The same level-1 image is used both selected and unselected, so the root icon does not
        ' change when the root is clicked.
        nNodoTipiHardwareAutorizzatiRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)
        nNodoTipiHardwareAutorizzatiRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA1)

        'TIPI DI OGGETTO HARDWARE
        CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipi(nNodoTipiHardwareAutorizzatiRadice)
        ' The default chain is added after the wildcard node, so it appears second under the root
        ' whenever both exist.
        CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTipoPredefinito(nNodoTipiHardwareAutorizzatiRadice)
        ' The named types come last. Their query sorts by description, so they follow the two
        ' special entries in alphabetical order.
        CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(nNodoTipiHardwareAutorizzatiRadice)

        ' Expand opens only the root. The type, producer and model branches below it stay
        ' collapsed until the user opens them.
        nNodoTipiHardwareAutorizzatiRadice.Expand()

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds one 'all types' node when TipiProblema1TipiHardwareAutorizzati holds any row for
        ' this organization and problem type whose type key equals GUID_NULLO. Only the presence
        ' of a row matters: several matching rows still give one node, and none gives no node.
        ' insOK becomes True on any failure and gates every later step.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        ' A fresh SP is created for each call with the form's timeout. Its StringaConnessione
        ' result, built from the server and database names, is used as the connection string.
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid

        SIDTipoHardwareOK = GUID_NULLO

        ' The connection object is created here but only opened in the Try below; creating it does
        ' not contact the server.
        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        ' An open failure, such as an unreachable server, rejected credentials or a timeout, is
        ' shown in a critical message box and ends this method with no node. The caller still runs
        ' its next loader, which tries its own connection and can show the same error again.
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        ' Everything below runs only if the open succeeded, so Close is never called on a
        ' connection that failed to open.
        If insOK = False Then

            ' Existence test only: the selected column is never read, and the node is added only
            ' if HasRows is True.
            codDBMsg = "select SIDTipoHardware"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            ' Keys are embedded as quoted text in the Guid's default hyphenated format, which SQL
            ' Server converts for comparison with the uniqueidentifier key columns.
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' Filtering on GUID_NULLO as the type key picks out the rows that mark the wildcard
            ' entry; those rows are kept out of the named-type list by the third loader.
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & GUID_NULLO.ToString & "'"

            ' The command runs on this method's own connection with its default command timeout;
            ' the form's timeout value goes only to SP.
            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            ' A query error is reported the same way as a connection error. The connection is
            ' still closed below, because Close sits outside the block that checks the reader.
            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            ' Skipped after a failed query, since the reader variable then still holds Nothing.
            If insOK = False Then
                With codDBDr

                    ' HasRows answers the existence question without reading any row.
                    If .HasRows = True Then

                        ' The node text is a fixed resource, not a database description, so it
                        ' reads the same in every organization.
                        Dim nNodoTipoHardwareAutorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_TIPI_DI_OGGETTO)

                        nNodoTipoHardwareAutorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                        ' Uses the 'unknown' image key instead of the per-type icon lookup that
                        ' the other hardware nodes at this level use.
                        nNodoTipoHardwareAutorizzato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO)
                        nNodoTipoHardwareAutorizzato.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO)
                        ' Tag is typed Object, so this member assignment is late-bound and
                        ' resolved at run time on the TipoNodo instance. The node has no children,
                        ' so the right-click handler lets it be removed, and removal then passes
                        ' GUID_NULLO as the type key.
                        nNodoTipoHardwareAutorizzato.Tag.SIDTipoHardware = GUID_NULLO

                    End If
                    ' Closing the reader releases the connection for the Close that follows.
                    .Close()
                End With
            End If

            ' Runs both after a read and after a failed query, because insOK was still False when
            ' this block was entered.
            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTipoPredefinito
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTipoPredefinito(ByRef NodoPadre As TreeNode)

        ' Adds the level-1 default chain: for each row whose type, producer and model keys all
        ' equal GUID_SISTEMA, a 'default type' node holding a 'default producer' node holding a
        ' 'default model' node. intCol is an Integer given Short literals, which widen without
        ' loss.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid
        Dim SIDProduttoreHardwareOK As Guid
        Dim SIDModelloHardwareOK As Guid

        SIDTipoHardwareOK = GUID_NULLO
        SIDProduttoreHardwareOK = GUID_NULLO
        SIDModelloHardwareOK = GUID_NULLO

        ' Own connection, separate from the one used by the wildcard loader that ran just before.
        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        ' Nothing below runs after an open failure, and the root keeps whatever the wildcard
        ' loader already added.
        If insOK = False Then

            ' Six columns in a fixed order, key then description for type, producer and model. The
            ' read loop depends on this order by position, not by column name.
            codDBMsg = "select TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware,"
            codDBMsg = codDBMsg & "  TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore,"
            codDBMsg = codDBMsg & "  TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            ' Each join matches on the organization as well as the keys, so lookup rows that
            ' belong to another organization never satisfy it.
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            ' Because the joins are inner joins, the default row appears only if TipiHardware,
            ' ProduttoriHardware and ModelliHardware each hold an entry with the GUID_SISTEMA keys
            ' for this organization. If any of the three is missing, no default chain is shown.
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            ' The model join also repeats the type and producer keys, so the model entry must
            ' exist under that exact type and producer pair.
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            ' The WHERE clause ties the result to this organization and level-1 problem type
            ' before the GUID_SISTEMA tests are applied.
            codDBMsg = codDBMsg & " where TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' All three GUID_SISTEMA filters have to match, so a row that has only its type set to
            ' GUID_SISTEMA is not a default row here. It is also kept out of the named-type list,
            ' because that list excludes GUID_SISTEMA types.
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware = '" & GUID_SISTEMA.ToString & "'"

            ' The query text contains no parameters; every value is already in the string.
            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            ' A failed query skips all node creation, and the connection is closed afterwards.
            If insOK = False Then

                With codDBDr
                    ' Every row returned adds its own full chain, so two matching rows would
                    ' produce two identical default branches.
                    If .HasRows = True Then

                        Do While .Read
                            ' intCol restarts at 0 for each row and is advanced after every
                            ' column, so the reads follow the select order. The three description
                            ' columns are read only as strings and not kept, because these nodes
                            ' take their text from fixed resources. GetString throws if such a
                            ' column is NULL.
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttore
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'Carico l'albero

                            Dim nNodoTipoHardwareAutorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.Tipo_di_oggetto_predefinito)
                            ' The type node is tagged before its children are added, so each level
                            ' carries its own kind when the right-click handler inspects it.
                            nNodoTipoHardwareAutorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                            ' The icon is looked up from the GUID_SISTEMA type key. The producer
                            ' and model nodes below use the same type key, so all three nodes in
                            ' the chain show the same icon.
                            nNodoTipoHardwareAutorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                             NomeDatabase_internal,
                                                                                                                             SIDOrganizzazione_internal,
                                                                                                                             SIDTipoHardwareOK)
                            nNodoTipoHardwareAutorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                   NomeDatabase_internal,
                                                                                                                                   SIDOrganizzazione_internal,
                                                                                                                                   SIDTipoHardwareOK)
                            ' Storing the type key in the Tag lets the removal handler rebuild the
                            ' database key from this node alone.
                            nNodoTipoHardwareAutorizzato.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' The producer node carries both the type and producer keys, so a
                            ' removal started from it has the full path down to its own depth.
                            Dim nNodoProduttoreHardware As TreeNode = nNodoTipoHardwareAutorizzato.Nodes.Add(My.Resources.Produttore_predefinito)
                            nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                      NomeDatabase_internal,
                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                      SIDTipoHardwareOK)
                            nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                            NomeDatabase_internal,
                                                                                                                            SIDOrganizzazione_internal,
                                                                                                                            SIDTipoHardwareOK)
                            ' Each node repeats the keys it inherits instead of reading them from
                            ' its parents later.
                            nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoProduttoreHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK

                            ' Only the model node is a leaf in this chain. The right-click handler
                            ' therefore enables Remove on it, while the default type and default
                            ' producer, each with one child, stay not removable.
                            Dim nNodoModelloHardware As TreeNode = nNodoProduttoreHardware.Nodes.Add(My.Resources.Modello_predefinito)
                            nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                   NomeDatabase_internal,
                                                                                                                   SIDOrganizzazione_internal,
                                                                                                                   SIDTipoHardwareOK)
                            nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                         NomeDatabase_internal,
                                                                                                                         SIDOrganizzazione_internal,
                                                                                                                         SIDTipoHardwareOK)
                            nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            ' With all three keys stored, removing this leaf sends the full
                            ' GUID_SISTEMA triple to
                            ' SPTipoProblema1RimuoviTipoHardwareAutorizzato.
                            nNodoModelloHardware.Tag.SIDModelloHardware = SIDModelloHardwareOK

                        Loop

                    End If
                    ' The reader is closed after all rows are read, before the connection itself
                    ' is closed.
                    .Close()
                End With


            End If

            ' The connection is closed on the normal path and after a failed query alike.
            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Adds one node per distinct named type authorized at level 1, sorted by description, and
        ' loads each type's producer subtree. Example: rows (T1,P1,M1), (T1,P1,M2) and
        ' (T1,P2,GUID_NULLO) give one T1 node. Its loaders then add P1 and P2, P1 receives M1 and
        ' M2, and P2 receives an 'all models' node from the model wildcard loader.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid
        Dim DescrizioneTipoHardwareOK As String = ""


        ' These start values are overwritten by every row before they are used.
        SIDTipoHardwareOK = GUID_NULLO
        DescrizioneTipoHardwareOK = ""

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        If insOK = False Then

            ' distinct collapses the many authorization rows of a type, one per producer and model
            ' combination, into a single row, so each type appears once.
            codDBMsg = "select distinct TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            ' The filter keeps only this organization's rows for the current level-1 problem type.
            codDBMsg = codDBMsg & " where TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            ' Excluding GUID_NULLO and GUID_SISTEMA keeps the wildcard and default entries,
            ' already handled by the two loaders before this one, from appearing again as named
            ' types.
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_SISTEMA.ToString & "'"
            ' Nodes are appended in read order, so this ORDER BY is what gives the alphabetical
            ' order in the tree.
            codDBMsg = codDBMsg & " order by TipiHardware.DescrizioneTipoHardware"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            ' If the query failed, no types are added and the root keeps only the entries added by
            ' the earlier loaders.
            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Two columns per row: the type key at index 0 and its description at
                            ' index 1.
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            DescrizioneTipoHardwareOK = .GetString(intCol)
                            ' Trim removes leading and trailing spaces, so padding stored in the
                            ' description does not show in the node text.
                            DescrizioneTipoHardwareOK = Trim(DescrizioneTipoHardwareOK)
                            intCol = intCol + 1S

                            'Carico l'albero

                            Dim nNodoTipoHardwareAutorizzato As TreeNode = NodoPadre.Nodes.Add(DescrizioneTipoHardwareOK)
                            ' The node is tagged as TipoHardware. Whether Remove is allowed for it
                            ' depends on whether the producer loaders below give it any children.
                            nNodoTipoHardwareAutorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                            nNodoTipoHardwareAutorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                             NomeDatabase_internal,
                                                                                                                             SIDOrganizzazione_internal,
                                                                                                                             SIDTipoHardwareOK)
                            nNodoTipoHardwareAutorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                   NomeDatabase_internal,
                                                                                                                                   SIDOrganizzazione_internal,
                                                                                                                                   SIDTipoHardwareOK)
                            ' The Tag key must be set before the two calls below, because both
                            ' read it back from this node to build their filters.
                            nNodoTipoHardwareAutorizzato.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' These calls run while this method's reader is still open. Each opens
                            ' its own connection, so neither shares this one. Example: 3 types
                            ' with 2 producers each cost 1 connection here, 2 per type and 2 per
                            ' producer, 19 in all.
                            CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(nNodoTipoHardwareAutorizzato)
                            ' The wildcard producer node comes first and the named producers after
                            ' it, each name in description order.
                            CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(nNodoTipoHardwareAutorizzato)


                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(ByRef NodoPadre As TreeNode)
        ' Adds an 'all producers' node under a type node when a row exists for that type with
        ' GUID_NULLO as the producer key. The type key is read from the parent's Tag, so NodoPadre
        ' must already hold SIDTipoHardware.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' This is a late-bound read followed by CType. It fails at run time if the parent's Tag
        ' has no SIDTipoHardware member or if that value is not a Guid.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)

        Dim SIDProduttoreHardwareOK As Guid

        ' Set here but not read again in this method.
        SIDProduttoreHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        If insOK = False Then

            ' Existence test again: only whether HasRows is True matters, not the value returned.
            codDBMsg = "select SIDProduttoreHardware"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            ' Filtering on GUID_NULLO as the producer key picks out the rows that mark 'any
            ' producer' for this type.
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Dim nNodoProduttoreHardware As TreeNode

                        ' The label depends on the type key. From the named-type loader above,
                        ' that key is never GUID_NULLO because its query excludes it, so the 'for
                        ' this type' text is the one reached from this form.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE)
                        Else
                            ' The text is a resource string; no producer description is read for
                            ' the wildcard node.
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE)
                        End If
                        nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                        nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                  NomeDatabase_internal,
                                                                                                                  SIDOrganizzazione_internal,
                                                                                                                  SIDTipoHardwareOK)
                        nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                        NomeDatabase_internal,
                                                                                                                        SIDOrganizzazione_internal,
                                                                                                                        SIDTipoHardwareOK)
                        ' The node repeats the parent's type key, so removal can send the type and
                        ' GUID_NULLO producer without walking up the tree.
                        nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        ' GUID_NULLO as the producer key marks the wildcard. The node has no
                        ' children, so it is removable, and removal passes GUID_NULLO for both
                        ' producer and model.
                        nNodoProduttoreHardware.Tag.SIDProduttoreHardware = GUID_NULLO
                    End If
                    .Close()
                End With

            End If

            ' Closed after both a successful read and a failed query.
            codDBCn.Close()
        End If
    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named producers authorized for the parent's type, sorted by
        ' description, and loads each producer's models. The joins require a lookup entry for both
        ' the type and the producer in this organization, so an authorization row that points to a
        ' missing producer shows nothing.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' The type key comes from the parent node. It was stored there just before this call, so
        ' it always matches the type being expanded.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid
        Dim DescrizioneProduttoreHardwareOK As String = ""


        'ProduttoriHardware

        SIDProduttoreHardwareOK = GUID_NULLO
        DescrizioneProduttoreHardwareOK = ""

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        If insOK = False Then

            ' distinct keeps one row per producer even when the producer has several authorized
            ' models.
            codDBMsg = "select distinct TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            ' The join to TipiHardware adds no selected column; it only requires that the type's
            ' lookup entry exists.
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " where TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            ' Excluding GUID_NULLO leaves the wildcard producer to the previous loader, so it
            ' never appears twice.
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware <> '" & GUID_NULLO.ToString & "'"
            ' Producers are appended in description order under the wildcard node added just
            ' before.
            codDBMsg = codDBMsg & " order by ProduttoriHardware.DescrizioneProduttore"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        ' Two columns per row: the producer key at index 0 and its description at
                        ' index 1.
                        Do While .Read
                            intCol = 0

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttoreHardware
                            DescrizioneProduttoreHardwareOK = .GetString(intCol)
                            ' The description is trimmed so padding does not show.
                            DescrizioneProduttoreHardwareOK = Trim(DescrizioneProduttoreHardwareOK)
                            intCol = intCol + 1S

                            'Carico l'albero

                            Dim nNodoProduttoreHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneProduttoreHardwareOK)

                            ' Tagged as a producer. The right-click handler allows Remove only if
                            ' the model loaders below leave this node without children.
                            nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                      NomeDatabase_internal,
                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                      SIDTipoHardwareOK)
                            nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                            NomeDatabase_internal,
                                                                                                                            SIDOrganizzazione_internal,
                                                                                                                            SIDTipoHardwareOK)
                            ' The producer node inherits its icon from the type key, so producers
                            ' show the same icon as their type.
                            nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' Both keys go into the Tag before the model loaders run, because
                            ' those read the type and producer back from this node.
                            nNodoProduttoreHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK

                            ' Two more connections per producer. The wildcard model node is added
                            ' before the named models.
                            CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipi(nNodoProduttoreHardware)
                            ' Named models are added after the wildcard, in description order. A
                            ' producer with no model rows that pass the joins stays a childless,
                            ' removable node.
                            CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(nNodoProduttoreHardware)

                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds an 'all models' node under a producer node when a row exists for that type and
        ' producer with GUID_NULLO as the model key.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Both keys are read back from the parent's Tag, so NodoPadre must be a producer node
        ' tagged with SIDTipoHardware and SIDProduttoreHardware.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid

        'ModelliHardware

        SIDModelloHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        If insOK = False Then

            ' Existence test on the model wildcard row; the returned value itself is not used.
            codDBMsg = "select SIDModelloHardware"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            ' GUID_NULLO as the model key marks 'any model' for this producer.
            codDBMsg = codDBMsg & "   and SIDModelloHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then
                        Dim nNodoModelloHardware As TreeNode

                        ' The label is chosen from the type key, not the producer key. On the path
                        ' from the producer loader the type is never GUID_NULLO, so the 'for this
                        ' producer' text is used.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_HARDWARE)
                        Else
                            ' Resource text; no model description is read for the wildcard node.
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
                        End If

                        nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                        nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                              NomeDatabase_internal,
                                                                                                              SIDOrganizzazione_internal,
                                                                                                              SIDTipoHardwareOK)
                        nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                        NomeDatabase_internal,
                                                                                                                        SIDOrganizzazione_internal,
                                                                                                                        SIDTipoHardwareOK)
                        ' All three keys are stored, with GUID_NULLO as the model key, so removal
                        ' can send the full path.
                        nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                        ' GUID_NULLO marks the wildcard model. Model nodes are always removable
                        ' from the context menu.
                        nNodoModelloHardware.Tag.SIDModelloHardware = GUID_NULLO

                    End If

                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema1TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named models for the parent's type and producer, sorted by
        ' description, as leaf nodes. All three inner joins must match, so a model needs lookup
        ' entries for its type, producer and model in this organization to appear.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Both parent keys come from the producer node's Tag, which was set just before this call.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid
        Dim DescrizioneModelloHardwareOK As String = ""

        'ModelliHardware

        SIDModelloHardwareOK = GUID_NULLO
        DescrizioneModelloHardwareOK = ""

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try
        If insOK = False Then

            ' distinct merges repeated authorization rows for the same model into one node.
            codDBMsg = "select distinct TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello"
            codDBMsg = codDBMsg & " from TipiProblema1TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            codDBMsg = codDBMsg & " where TipiProblema1TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            ' Only GUID_NULLO is excluded; the wildcard model is shown by the previous loader.
            codDBMsg = codDBMsg & "   and TipiProblema1TipiHardwareAutorizzati.SIDModelloHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & " order by ModelliHardware.DescrizioneModello"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        ' Two columns per row: the model key at index 0 and its description at
                        ' index 1.
                        Do While .Read
                            intCol = 0

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            DescrizioneModelloHardwareOK = .GetString(intCol)
                            ' The description is trimmed before it becomes the node text.
                            DescrizioneModelloHardwareOK = Trim(DescrizioneModelloHardwareOK)
                            intCol = intCol + 1S

                            'Carico l'albero
                            Dim nNodoModelloHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneModelloHardwareOK)
                            ' Model nodes have no loader below them, so they are always leaves.
                            nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                   NomeDatabase_internal,
                                                                                                                   SIDOrganizzazione_internal,
                                                                                                                   SIDTipoHardwareOK)
                            nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                         NomeDatabase_internal,
                                                                                                                         SIDOrganizzazione_internal,
                                                                                                                         SIDTipoHardwareOK)
                            ' All three keys are stored on the leaf, so the removal handler can
                            ' pass the full path without climbing the tree.
                            nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            nNodoModelloHardware.Tag.SIDModelloHardware = SIDModelloHardwareOK

                        Loop

                    End If
                    .Close()
                End With

            End If

            ' Closed after both a successful read and a failed query.
            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    '=========================================================================================================
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzati()

        ' Builds the level-2 tree from TipiProblema2TipiHardwareAutorizzati with the same
        ' three-part order as level 1. The differences are the extra level-2 filter and a
        ' visibility flag from dbo.FNTipoProblemaTipoHardwareAutorizzato that greys out entries.
        Dim nNodoTipiHardwareAutorizzatiRadice As TreeNode
        nNodoTipiHardwareAutorizzatiRadice = TreeViewTipiHardwareAutorizzati.Nodes.Add(My.Resources.Radice)
        ' The root is tagged TipoProblema2, so Add reopens the dialog with the level-1 and level-2
        ' keys and Refresh reloads this level.
        nNodoTipiHardwareAutorizzatiRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema2)
        ' The root uses the level-2 image key, which tells it apart from the level-1 and level-3
        ' trees.
        nNodoTipiHardwareAutorizzatiRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)
        nNodoTipiHardwareAutorizzatiRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA2)

        'TIPI DI OGGETTO HARDWARE
        CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore(nNodoTipiHardwareAutorizzatiRadice)
        ' The default chain follows the wildcard node, as at level 1.
        CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwarePredefinito(nNodoTipiHardwareAutorizzatiRadice)
        ' The named types come last, each carrying its own visibility styling.
        CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(nNodoTipiHardwareAutorizzatiRadice)

        ' Only the root is expanded; deeper branches stay collapsed.
        nNodoTipiHardwareAutorizzatiRadice.Expand()

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore(ByRef NodoPadre As TreeNode)
        ' Adds the level-2 wildcard node when a row with GUID_NULLO as the type key exists for
        ' this organization and both problem-type keys. Unlike level 1, its icon comes from
        ' CodiceIconaDinamicaPerSIDTipoHardware called with GUID_NULLO, not from the 'unknown'
        ' image key.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Holds GUID_NULLO only as the argument for the icon lookup below.
        Dim SIDTipoHardwareOK As Guid = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)

        End Try
        If insOK = False Then

            ' Existence test; the selected value is not read.
            codDBMsg = "select SIDTipoHardware"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' The filter covers the organization, both problem-type keys and the GUID_NULLO type
            ' key. The node is added once however many rows match.
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    ' No visibility flag is fetched here, so this node is never greyed out.
                    If .HasRows = True Then

                        Dim nNodoTipoHardwareAutorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)


                        nNodoTipoHardwareAutorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                        ' The icon lookup gets the GUID_NULLO type key; whatever index it returns
                        ' is used for both the selected and unselected states.
                        nNodoTipoHardwareAutorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                       NomeDatabase_internal,
                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                       SIDTipoHardwareOK)
                        nNodoTipoHardwareAutorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                               NomeDatabase_internal,
                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                               SIDTipoHardwareOK)
                        ' GUID_NULLO type key and no children, so the node is removable, and
                        ' removal at level 2 passes GUID_NULLO for type, producer and model.
                        nNodoTipoHardwareAutorizzato.Tag.SIDTipoHardware = GUID_NULLO

                    End If
                    .Close()
                End With
            End If
            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwarePredefinito
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwarePredefinito(ByRef NodoPadre As TreeNode)

        ' Builds the level-2 default chain from rows whose three hardware keys all equal
        ' GUID_SISTEMA. A seventh column, the visibility flag, decides whether the whole chain is
        ' drawn normally or greyed out and struck through.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = GUID_NULLO
        Dim SIDProduttoreHardwareOK As Guid = GUID_NULLO
        Dim SIDModelloHardwareOK As Guid = GUID_NULLO
        ' Overwritten from each row before it is tested.
        Dim VisibileOK As Boolean = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'TIPI DI OGGETTO HARDWARE PREDEFINITI

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' The six key and description columns come first in the same order as at level 1, then
            ' the flag at index 6.
            codDBMsg = "select TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware,"
            codDBMsg = codDBMsg & "  TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore,"
            codDBMsg = codDBMsg & "  TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello,"
            ' The function receives the organization, the level-1 key, GUID_NULLO twice, the row's
            ' type key, then GUID_NULLO for producer and model. Its result is read with
            ' GetBoolean, so it must come back as a bit.
            codDBMsg = codDBMsg & "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            ' The type argument is the row's own column, so the flag is evaluated per row.
            codDBMsg = codDBMsg & "        TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            ' Filters by organization and both problem-type keys before the GUID_SISTEMA tests.
            codDBMsg = codDBMsg & " where TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' All three GUID_SISTEMA filters must match for a row to count as the default entry.
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware = '" & GUID_SISTEMA.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            ' A failed query adds nothing and goes straight to closing the connection.
            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        ' Each returned row adds its own full default chain.
                        Do While .Read
                            ' Seven columns are read in select order: three key and description
                            ' pairs, then the flag at index 6. The descriptions are read but not
                            ' kept, because the node texts are fixed resources.
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttore
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero

                            Dim nNodoTipoHardwarePerTipoProblema2Autorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.Tipo_di_oggetto_predefinito)
                            ' Tags are set on all three nodes before any styling, so the keys are
                            ' present whichever branch below runs.
                            nNodoTipoHardwarePerTipoProblema2Autorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)

                            ' Type key stored for removal and for the right-click kind check.
                            nNodoTipoHardwarePerTipoProblema2Autorizzato.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' The default producer node takes the type and producer keys from this
                            ' row.
                            Dim nNodoProduttoreHardwareDaRecuperare As TreeNode = nNodoTipoHardwarePerTipoProblema2Autorizzato.Nodes.Add(My.Resources.Produttore_predefinito)
                            nNodoProduttoreHardwareDaRecuperare.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardwareDaRecuperare.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoProduttoreHardwareDaRecuperare.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK

                            ' The default model node is the only leaf in the chain, so it is the
                            ' only node here that can be removed.
                            Dim nNodoModelloHardwareDaRecuperare As TreeNode = nNodoProduttoreHardwareDaRecuperare.Nodes.Add(My.Resources.Modello_predefinito)
                            nNodoModelloHardwareDaRecuperare.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardwareDaRecuperare.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardwareDaRecuperare.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            nNodoModelloHardwareDaRecuperare.Tag.SIDModelloHardware = SIDModelloHardwareOK

                            ' The flag styles the whole chain at once. When it is False, all three
                            ' nodes get grey text, a strike-out font and the forbidden-unknown
                            ' image; otherwise each gets the icon looked up for the type key. A
                            ' greyed chain stays removable at its model node.
                            If VisibileOK = False Then

                                nNodoTipoHardwarePerTipoProblema2Autorizzato.ForeColor = Color.Gray
                                ' The new Font keeps the tree's current style and adds Strikeout,
                                ' so a bold tree font stays bold and also gets the strike-out.
                                nNodoTipoHardwarePerTipoProblema2Autorizzato.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                                 TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                ' The forbidden-unknown image replaces the type icon for every
                                ' node in a greyed chain.
                                nNodoTipoHardwarePerTipoProblema2Autorizzato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoTipoHardwarePerTipoProblema2Autorizzato.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                                nNodoProduttoreHardwareDaRecuperare.ForeColor = Color.Gray
                                nNodoProduttoreHardwareDaRecuperare.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                        TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoProduttoreHardwareDaRecuperare.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoProduttoreHardwareDaRecuperare.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                                nNodoModelloHardwareDaRecuperare.ForeColor = Color.Gray
                                nNodoModelloHardwareDaRecuperare.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                     TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoModelloHardwareDaRecuperare.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoModelloHardwareDaRecuperare.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                ' Visible chain: all three nodes use the icon for the GUID_SISTEMA
                                ' type key, as at level 1.
                                nNodoTipoHardwarePerTipoProblema2Autorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                               NomeDatabase_internal,
                                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                                               SIDTipoHardwareOK)
                                nNodoTipoHardwarePerTipoProblema2Autorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                                       NomeDatabase_internal,
                                                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                                                       SIDTipoHardwareOK)

                                nNodoProduttoreHardwareDaRecuperare.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                      NomeDatabase_internal,
                                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                                      SIDTipoHardwareOK)
                                nNodoProduttoreHardwareDaRecuperare.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                              NomeDatabase_internal,
                                                                                                                                              SIDOrganizzazione_internal,
                                                                                                                                              SIDTipoHardwareOK)

                                nNodoModelloHardwareDaRecuperare.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                      NomeDatabase_internal,
                                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                                      SIDTipoHardwareOK)
                                nNodoModelloHardwareDaRecuperare.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                              NomeDatabase_internal,
                                                                                                                                              SIDOrganizzazione_internal,
                                                                                                                                              SIDTipoHardwareOK)

                            End If

                        Loop

                    End If
                    ' The reader is closed before the connection.
                    .Close()
                End With
            End If
            ' Runs after a successful read and after a failed query.
            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named level-2 types with a flag for each, sorted by description, and
        ' loads each type's producers. distinct applies to the whole row, flag included. Among the
        ' row's columns the flag depends only on the type key, so it does not split one type into
        ' several rows by itself.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = GUID_NULLO
        Dim DescrizioneTipoHardwareOK As String = ""
        ' Overwritten from each row before it is tested.
        Dim VisibileOK As Boolean = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'TIPI DI OGGETTO HARDWARE (TIPI RIMANENTI)
        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: type key, description and flag.
            codDBMsg = "select distinct TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware,"
            ' Here the function receives the organization, the level-1 and level-2 keys,
            ' GUID_NULLO, the row's type key, then GUID_NULLO for producer and model.
            codDBMsg = codDBMsg & "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "         TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " where TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' GUID_NULLO and GUID_SISTEMA types are excluded; the two earlier loaders already show
            ' them.
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & " order by TipiHardware.DescrizioneTipoHardware"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try
            If insOK = False Then

                With codDBDr
                    ' With no rows, the root keeps only the wildcard and default entries.
                    If .HasRows = True Then

                        Do While .Read
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            DescrizioneTipoHardwareOK = .GetString(intCol)
                            ' The description is trimmed before it becomes the node text.
                            DescrizioneTipoHardwareOK = Trim(DescrizioneTipoHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero
                            Dim nNodoTipoHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneTipoHardwareOK)
                            ' The type key is stored before styling and before the producer
                            ' loaders, which read it back.
                            nNodoTipoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                            nNodoTipoHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' A type the function marks False gets the grey strike-out style and
                            ' the forbidden image. Its producers and models are still loaded and
                            ' styled by their own flags.
                            If VisibileOK = False Then

                                ' Grey text is set on the node itself, so it stays grey when other
                                ' nodes are selected.
                                nNodoTipoHardware.ForeColor = Color.Gray
                                nNodoTipoHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                      TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoTipoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoTipoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                ' Visible types get the per-type icon from the lookup.
                                nNodoTipoHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                     NomeDatabase_internal,
                                                                                                                     SIDOrganizzazione_internal,
                                                                                                                     SIDTipoHardwareOK)
                                nNodoTipoHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                           NomeDatabase_internal,
                                                                                                                           SIDOrganizzazione_internal,
                                                                                                                           SIDTipoHardwareOK)
                            End If

                            ' Producers are loaded for greyed types too. A type whose producer
                            ' rows all fail the joins ends up with no children and becomes
                            ' removable.
                            CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(nNodoTipoHardware)
                            ' Named producers follow the wildcard producer, in description order.
                            CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(nNodoTipoHardware)

                        Loop

                    End If
                    .Close()
                End With
            End If
            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds the 'all producers' node under a level-2 type when a row with GUID_NULLO as the
        ' producer key exists for that type. No flag is fetched, so this node always uses the
        ' type's icon.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Type key read back from the parent's Tag; the call fails at run time if the parent was
        ' not tagged.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid

        SIDProduttoreHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Existence test; the returned value is ignored.
            codDBMsg = "select SIDProduttoreHardware"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Dim nNodoProduttoreHardware As TreeNode

                        ' The label is chosen from the type key as at level 1. From the named-type
                        ' loader it is never GUID_NULLO.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE)
                        Else
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE)
                        End If

                        nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                        nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                             NomeDatabase_internal,
                                                                                                             SIDOrganizzazione_internal,
                                                                                                             SIDTipoHardwareOK)
                        nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                            NomeDatabase_internal,
                                                                                                                            SIDOrganizzazione_internal,
                                                                                                                            SIDTipoHardwareOK)
                        nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        ' GUID_NULLO marks the wildcard producer; removal at level 2 passes it
                        ' together with GUID_NULLO for the model.
                        nNodoProduttoreHardware.Tag.SIDProduttoreHardware = GUID_NULLO

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named producers for the parent's level-2 type with a flag for each,
        ' sorted by description, and loads each producer's models. The function receives the
        ' level-1 and level-2 keys, GUID_NULLO, the row's type and producer keys, then GUID_NULLO
        ' for the model.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Type key from the parent's Tag, set by the type loader just before this call.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid
        Dim DescrizioneProduttoreHardwareOK As String = ""
        Dim VisibileOK As Boolean = False

        'ProduttoriHardware
        SIDProduttoreHardwareOK = GUID_NULLO
        DescrizioneProduttoreHardwareOK = ""
        VisibileOK = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: producer key, description and flag.
            codDBMsg = "select distinct TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore,"
            codDBMsg = codDBMsg & "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "         TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware,"
            ' The producer argument comes from the row, so the flag can differ from one producer
            ' to the next under the same type.
            codDBMsg = codDBMsg & "         TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware,"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " where TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            ' Only GUID_NULLO producers are excluded; the wildcard is shown by the previous
            ' loader.
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & " order by ProduttoriHardware.DescrizioneProduttore"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Producer key at index 0, description at index 1, flag at index 2.
                            intCol = 0

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttoreHardware
                            DescrizioneProduttoreHardwareOK = .GetString(intCol)
                            DescrizioneProduttoreHardwareOK = Trim(DescrizioneProduttoreHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S


                            'Carico l'albero
                            Dim nNodoProduttoreHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneProduttoreHardwareOK)

                            ' Both keys are stored before the model loaders, which read them back.
                            nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoProduttoreHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            ' A not-visible producer is drawn grey and struck through, but its
                            ' models are still listed and styled by their own flag. A visible
                            ' model can therefore sit under a struck-through producer.
                            If VisibileOK = False Then

                                nNodoProduttoreHardware.ForeColor = Color.Gray
                                nNodoProduttoreHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                            TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoProduttoreHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                           NomeDatabase_internal,
                                                                                                                           SIDOrganizzazione_internal,
                                                                                                                           SIDTipoHardwareOK)
                                nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                  NomeDatabase_internal,
                                                                                                                                  SIDOrganizzazione_internal,
                                                                                                                                  SIDTipoHardwareOK)

                            End If
                            ' The model wildcard node comes first, then the named models in
                            ' description order.
                            CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipi(nNodoProduttoreHardware)
                            CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(nNodoProduttoreHardware)

                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds the 'all models' node for a level-2 type and producer when a row with GUID_NULLO as
        ' the model key exists. Like the other wildcard nodes, it gets no visibility styling.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Both keys are read back from the parent producer node's Tag.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid

        'ModelliHardware

        SIDModelloHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))

        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Existence test; the returned value is ignored.
            codDBMsg = "select SIDModelloHardware"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDModelloHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Dim nNodoModelloHardware As TreeNode

                        ' The label is chosen from the type key, which on this path is never
                        ' GUID_NULLO.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_HARDWARE)
                        Else
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
                        End If


                        nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                        nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                               NomeDatabase_internal,
                                                                                                               SIDOrganizzazione_internal,
                                                                                                               SIDTipoHardwareOK)
                        nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                     NomeDatabase_internal,
                                                                                                                     SIDOrganizzazione_internal,
                                                                                                                     SIDTipoHardwareOK)
                        nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                        ' GUID_NULLO marks the wildcard model, a leaf that is always removable.
                        nNodoModelloHardware.Tag.SIDModelloHardware = GUID_NULLO

                    End If

                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema2TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named models for the parent's level-2 type and producer with a flag
        ' for each, sorted by description, as leaf nodes. The function receives the level-1 key,
        ' GUID_NULLO in the next two positions, and the row's type, producer and model keys.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid
        Dim DescrizioneModelloHardwareOK As String = ""
        ' Overwritten from each row before it is tested.
        Dim VisibileOK As Boolean = False

        'ModelliHardware
        SIDModelloHardwareOK = GUID_NULLO
        DescrizioneModelloHardwareOK = ""
        VisibileOK = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: model key, description and flag.
            codDBMsg = "select distinct TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello,"
            codDBMsg = codDBMsg & "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema1_internal.ToString & "',"
            ' The level-2 key is not among this call's arguments; GUID_NULLO is passed in its
            ' place.
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware,"
            ' The model argument comes from the row, so each model gets its own flag.
            codDBMsg = codDBMsg & "        TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware,"
            codDBMsg = codDBMsg & "        TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware)"
            codDBMsg = codDBMsg & " from TipiProblema2TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            codDBMsg = codDBMsg & " where TipiProblema2TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            ' Only the GUID_NULLO model is excluded.
            codDBMsg = codDBMsg & "   and TipiProblema2TipiHardwareAutorizzati.SIDModelloHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & " order by ModelliHardware.DescrizioneModello"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Model key at index 0, description at index 1, flag at index 2.
                            intCol = 0

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            DescrizioneModelloHardwareOK = .GetString(intCol)
                            DescrizioneModelloHardwareOK = Trim(DescrizioneModelloHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero
                            Dim nNodoModelloHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneModelloHardwareOK)

                            ' All three keys are stored for removal; nothing reads them while the
                            ' tree loads, because the node is a leaf.
                            nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            nNodoModelloHardware.Tag.SIDModelloHardware = SIDModelloHardwareOK
                            ' Styling follows only this model's flag, independent of the flags of
                            ' its producer and type.
                            If VisibileOK = False Then

                                nNodoModelloHardware.ForeColor = Color.Gray
                                nNodoModelloHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                         TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoModelloHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoModelloHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                       NomeDatabase_internal,
                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                       SIDTipoHardwareOK)
                                nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                               NomeDatabase_internal,
                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                               SIDTipoHardwareOK)

                            End If
                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    '=========================================================================================================
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzati()

        ' Builds the level-3 tree from TipiProblema3TipiHardwareAutorizzati with the same three
        ' loaders as level 2. Each of them filters on all three problem-type keys.
        Dim nNodoTipiHardwareAutorizzatiRadice As TreeNode
        nNodoTipiHardwareAutorizzatiRadice = TreeViewTipiHardwareAutorizzati.Nodes.Add(My.Resources.Radice)
        ' Tagged TipoProblema3, so Add passes all three problem-type keys to the dialog.
        nNodoTipiHardwareAutorizzatiRadice.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoProblema3)
        ' Level-3 image key for the root.
        nNodoTipiHardwareAutorizzatiRadice.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)
        nNodoTipiHardwareAutorizzatiRadice.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_TIPO_PROBLEMA3)

        'TIPI DI OGGETTO HARDWARE
        CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore(nNodoTipiHardwareAutorizzatiRadice)
        ' Default chain after the wildcard node.
        CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTipoPredefinito(nNodoTipiHardwareAutorizzatiRadice)
        CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(nNodoTipiHardwareAutorizzatiRadice)

        nNodoTipiHardwareAutorizzatiRadice.Expand()

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiGliElementiAutorizzatiPerLOggettoGenitore(ByRef NodoPadre As TreeNode)
        ' Adds the level-3 wildcard node when a row with GUID_NULLO as the type key exists for the
        ' organization and all three problem-type keys. Its icon comes from the lookup for
        ' GUID_NULLO.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Holds GUID_NULLO only for the icon lookup.
        Dim SIDTipoHardwareOK As Guid = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)

        End Try

        If insOK = False Then

            ' Existence test; the returned value is ignored.
            codDBMsg = "select SIDTipoHardware"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' The level-3 key joins the filter, so only the authorizations of this exact path
            ' count.
            codDBMsg = codDBMsg & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        ' Resource text, the same as the level-2 wildcard label.
                        Dim nNodoTipoHardwareAutorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_ELEMENTI_AUTORIZZATI_PER_L_OGGETTO_GENITORE)


                        nNodoTipoHardwareAutorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                        ' Icon looked up for the GUID_NULLO type key.
                        nNodoTipoHardwareAutorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                       NomeDatabase_internal,
                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                       SIDTipoHardwareOK)
                        nNodoTipoHardwareAutorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                               NomeDatabase_internal,
                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                               SIDTipoHardwareOK)
                        ' No children, so removable. Removal at level 3 passes GUID_NULLO for
                        ' type, producer and model.
                        nNodoTipoHardwareAutorizzato.Tag.SIDTipoHardware = GUID_NULLO

                    End If
                    .Close()
                End With
            End If
            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTipoPredefinito
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTipoPredefinito(ByRef NodoPadre As TreeNode)

        ' Builds the level-3 default chain from rows whose three hardware keys all equal
        ' GUID_SISTEMA. The flag is computed from the organization, the level-1 and level-2 keys,
        ' GUID_NULLO and the row's type key.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = GUID_NULLO
        Dim SIDProduttoreHardwareOK As Guid = GUID_NULLO
        Dim SIDModelloHardwareOK As Guid = GUID_NULLO
        ' Overwritten from each row before it is tested.
        Dim VisibileOK As Boolean = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'TIPI DI OGGETTO HARDWARE PREDEFINITI

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Same seven-column layout as the level-2 default query.
            codDBMsg = "select TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware,"
            codDBMsg = codDBMsg & "  TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore,"
            codDBMsg = codDBMsg & "  TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello,"
            ' The level-3 key is not passed to the function; GUID_NULLO takes the fourth position.
            codDBMsg = codDBMsg & "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            codDBMsg = codDBMsg & " where TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' All three problem-type keys plus the GUID_SISTEMA triple select the default row.
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware = '" & GUID_SISTEMA.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try


            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' The flag is read at column index 6, after the three key and
                            ' description pairs; the descriptions are not kept.
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttore
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            Trim(.GetString(intCol))
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero

                            Dim nNodoTipoHardwarePerTipoProblema3Autorizzato As TreeNode = NodoPadre.Nodes.Add(My.Resources.Tipo_di_oggetto_predefinito)
                            ' Tags are set on all three nodes before styling.
                            nNodoTipoHardwarePerTipoProblema3Autorizzato.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)

                            nNodoTipoHardwarePerTipoProblema3Autorizzato.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            Dim nNodoProduttoreHardwareDaRecuperare As TreeNode = nNodoTipoHardwarePerTipoProblema3Autorizzato.Nodes.Add(My.Resources.Produttore_predefinito)
                            nNodoProduttoreHardwareDaRecuperare.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardwareDaRecuperare.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoProduttoreHardwareDaRecuperare.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK

                            Dim nNodoModelloHardwareDaRecuperare As TreeNode = nNodoProduttoreHardwareDaRecuperare.Nodes.Add(My.Resources.Modello_predefinito)
                            nNodoModelloHardwareDaRecuperare.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardwareDaRecuperare.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardwareDaRecuperare.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            nNodoModelloHardwareDaRecuperare.Tag.SIDModelloHardware = SIDModelloHardwareOK

                            ' The flag styles the whole default chain together: False gives grey
                            ' text, a strike-out font and the forbidden image, True gives each
                            ' node the type's icon. Named entries, by contrast, are styled node by
                            ' node from their own flags.
                            If VisibileOK = False Then

                                nNodoTipoHardwarePerTipoProblema3Autorizzato.ForeColor = Color.Gray
                                ' The existing font style is kept and Strikeout is added.
                                nNodoTipoHardwarePerTipoProblema3Autorizzato.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                                 TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoTipoHardwarePerTipoProblema3Autorizzato.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoTipoHardwarePerTipoProblema3Autorizzato.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                                nNodoProduttoreHardwareDaRecuperare.ForeColor = Color.Gray
                                nNodoProduttoreHardwareDaRecuperare.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                        TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoProduttoreHardwareDaRecuperare.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoProduttoreHardwareDaRecuperare.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                                nNodoModelloHardwareDaRecuperare.ForeColor = Color.Gray
                                nNodoModelloHardwareDaRecuperare.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                                     TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoModelloHardwareDaRecuperare.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoModelloHardwareDaRecuperare.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                ' Visible chain: all three nodes share the icon for the
                                ' GUID_SISTEMA type key.
                                nNodoTipoHardwarePerTipoProblema3Autorizzato.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                               NomeDatabase_internal,
                                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                                               SIDTipoHardwareOK)
                                nNodoTipoHardwarePerTipoProblema3Autorizzato.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                                       NomeDatabase_internal,
                                                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                                                       SIDTipoHardwareOK)

                                nNodoProduttoreHardwareDaRecuperare.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                      NomeDatabase_internal,
                                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                                      SIDTipoHardwareOK)
                                nNodoProduttoreHardwareDaRecuperare.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                              NomeDatabase_internal,
                                                                                                                                              SIDOrganizzazione_internal,
                                                                                                                                              SIDTipoHardwareOK)

                                nNodoModelloHardwareDaRecuperare.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                      NomeDatabase_internal,
                                                                                                                                      SIDOrganizzazione_internal,
                                                                                                                                      SIDTipoHardwareOK)
                                nNodoModelloHardwareDaRecuperare.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                              NomeDatabase_internal,
                                                                                                                                              SIDOrganizzazione_internal,
                                                                                                                                              SIDTipoHardwareOK)

                            End If

                        Loop

                    End If
                    .Close()
                End With
            End If
            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiTipiHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named level-3 types, excluding GUID_NULLO and GUID_SISTEMA, with a
        ' flag for each, sorted by description, and loads each type's producers.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = GUID_NULLO
        Dim DescrizioneTipoHardwareOK As String = ""
        Dim VisibileOK As Boolean = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        'TIPI DI OGGETTO HARDWARE (TIPI RIMANENTI)
        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: type key, description and flag.
            codDBMsg = "select distinct TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware, TipiHardware.DescrizioneTipoHardware,"
            ' Function arguments: organization, level-1 and level-2 keys, GUID_NULLO, the row's
            ' type, then GUID_NULLO for producer and model.
            codDBMsg = codDBMsg & "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "         TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " where TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            ' Keeps the wildcard and default types out of the named list.
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware <> '" & GUID_SISTEMA.ToString & "'"
            codDBMsg = codDBMsg & " order by TipiHardware.DescrizioneTipoHardware"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try
            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Type key at index 0, description at index 1, flag at index 2.
                            intCol = 0

                            'SIDTipoHardware
                            SIDTipoHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneTipoHardware
                            DescrizioneTipoHardwareOK = .GetString(intCol)
                            DescrizioneTipoHardwareOK = Trim(DescrizioneTipoHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero
                            Dim nNodoTipoHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneTipoHardwareOK)
                            ' Tagged as a type; Remove is allowed only if it ends up with no
                            ' producer children.
                            nNodoTipoHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.TipoHardware)
                            nNodoTipoHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK

                            ' Greyed types still receive their producer subtrees below.
                            If VisibileOK = False Then

                                nNodoTipoHardware.ForeColor = Color.Gray
                                nNodoTipoHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                      TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoTipoHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoTipoHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                nNodoTipoHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                     NomeDatabase_internal,
                                                                                                                     SIDOrganizzazione_internal,
                                                                                                                     SIDTipoHardwareOK)
                                nNodoTipoHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                           NomeDatabase_internal,
                                                                                                                           SIDOrganizzazione_internal,
                                                                                                                           SIDTipoHardwareOK)
                            End If

                            ' Producers are loaded per type, each call on its own connection. With
                            ' 4 types of 3 producers each, this loader leads to 1 + 4×2 + 12×2 =
                            ' 33 connections.
                            CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(nNodoTipoHardware)
                            CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(nNodoTipoHardware)

                        Loop

                    End If
                    .Close()
                End With
            End If
            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds the 'all producers' node for a level-3 type when a row with GUID_NULLO as the
        ' producer key exists for it under the three problem-type keys.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Type key from the parent's Tag; an untagged parent makes this fail at run time.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid

        SIDProduttoreHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Existence test; the returned value is ignored.
            codDBMsg = "select SIDProduttoreHardware"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            ' All three problem-type keys are required, as in every level-3 query.
            codDBMsg = codDBMsg & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Dim nNodoProduttoreHardware As TreeNode

                        ' On the path from the named-type loader the type key is never GUID_NULLO,
                        ' so the 'for this type' label is used.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_DI_HARDWARE)
                        Else
                            nNodoProduttoreHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_PRODUTTORI_PER_QUESTO_TIPO_DI_HARDWARE)
                        End If

                        nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                        nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                             NomeDatabase_internal,
                                                                                                             SIDOrganizzazione_internal,
                                                                                                             SIDTipoHardwareOK)
                        nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                            NomeDatabase_internal,
                                                                                                                            SIDOrganizzazione_internal,
                                                                                                                            SIDTipoHardwareOK)
                        nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        ' GUID_NULLO marks the wildcard producer; it has no children, so it is
                        ' removable.
                        nNodoProduttoreHardware.Tag.SIDProduttoreHardware = GUID_NULLO

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()

        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiProduttoriHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named producers for a level-3 type with a flag for each, sorted by
        ' description, and loads their models. The function receives the level-1 and level-2 keys,
        ' GUID_NULLO, the row's type and producer, then GUID_NULLO for the model.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Type key from the parent type node.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid
        Dim DescrizioneProduttoreHardwareOK As String = ""
        Dim VisibileOK As Boolean = False

        'ProduttoriHardware
        SIDProduttoreHardwareOK = GUID_NULLO
        DescrizioneProduttoreHardwareOK = ""
        VisibileOK = False

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: producer key, description and flag.
            codDBMsg = "select distinct TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware, ProduttoriHardware.DescrizioneProduttore,"
            codDBMsg = codDBMsg & "   dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "',"
            ' The type and producer arguments come from the row, so each producer gets its own
            ' flag.
            codDBMsg = codDBMsg & "         TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "         TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware,"
            codDBMsg = codDBMsg & "         '" & GUID_NULLO.ToString & "')"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " where TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            ' Only GUID_NULLO producers are excluded.
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & " order by ProduttoriHardware.DescrizioneProduttore"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Producer key at index 0, description at index 1, flag at index 2.
                            intCol = 0

                            'SIDProduttoreHardware
                            SIDProduttoreHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneProduttoreHardware
                            DescrizioneProduttoreHardwareOK = .GetString(intCol)
                            DescrizioneProduttoreHardwareOK = Trim(DescrizioneProduttoreHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S


                            'Carico l'albero
                            Dim nNodoProduttoreHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneProduttoreHardwareOK)

                            ' Both keys are stored before the model loaders read them.
                            nNodoProduttoreHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ProduttoreHardware)
                            nNodoProduttoreHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoProduttoreHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            ' Styling follows this producer's flag only; its models are styled
                            ' separately.
                            If VisibileOK = False Then

                                nNodoProduttoreHardware.ForeColor = Color.Gray
                                nNodoProduttoreHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                            TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoProduttoreHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                nNodoProduttoreHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                           NomeDatabase_internal,
                                                                                                                           SIDOrganizzazione_internal,
                                                                                                                           SIDTipoHardwareOK)
                                nNodoProduttoreHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                                  NomeDatabase_internal,
                                                                                                                                  SIDOrganizzazione_internal,
                                                                                                                                  SIDTipoHardwareOK)

                            End If
                            ' The wildcard model node comes first, so it sits above the
                            ' alphabetical list of named models.
                            CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipi(nNodoProduttoreHardware)
                            CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(nNodoProduttoreHardware)

                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipi
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipi(ByRef NodoPadre As TreeNode)

        ' Adds the 'all models' node under a level-3 producer when a row with GUID_NULLO as the
        ' model key exists for its type and producer.
        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""
        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        ' Both keys come from the producer node's Tag.
        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid

        'ModelliHardware

        SIDModelloHardwareOK = GUID_NULLO

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))

        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            codDBMsg = "select SIDModelloHardware"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " where SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            ' GUID_NULLO as the model key marks 'any model' for this producer.
            codDBMsg = codDBMsg & "   and SIDModelloHardware = '" & GUID_NULLO.ToString & "'"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Dim nNodoModelloHardware As TreeNode

                        ' The label is chosen from the type key, as at the other levels.
                        If SIDTipoHardwareOK = GUID_NULLO Then
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_HARDWARE)
                        Else
                            nNodoModelloHardware = NodoPadre.Nodes.Add(My.Resources.TUTTI_I_MODELLI_PER_QUESTO_PRODUTTORE_HARDWARE)
                        End If

                        nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                        nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                              NomeDatabase_internal,
                                                                                                              SIDOrganizzazione_internal,
                                                                                                              SIDTipoHardwareOK)
                        nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                        NomeDatabase_internal,
                                                                                                                        SIDOrganizzazione_internal,
                                                                                                                        SIDTipoHardwareOK)
                        nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                        nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                        ' Wildcard model key; the node is an always-removable leaf.
                        nNodoModelloHardware.Tag.SIDModelloHardware = GUID_NULLO

                    End If

                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    ' CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti
    '=========================================================================================================
    Public Sub CaricaTipiProblema3TipiHardwareAutorizzatiModelliHardwareTuttiITipiRimanenti(ByRef NodoPadre As TreeNode)

        ' Lists the distinct named models under a level-3 producer, sorted by description, with a
        ' flag from the function called with the level-1 and level-2 keys, GUID_NULLO and the
        ' row's three hardware keys.
        Dim intCol As Integer = 0S

        Dim insOK As Boolean = False

        Dim codDBMsg As String = ""

        Dim codDBCmd As SqlCommand
        Dim codDBDr As SqlDataReader = Nothing
        Dim codDBCn As SqlConnection
        Dim SP As New SP(ConnectionTimeOut_internal)

        Dim SIDTipoHardwareOK As Guid = CType(NodoPadre.Tag.SIDTipoHardware, Guid)
        Dim SIDProduttoreHardwareOK As Guid = CType(NodoPadre.Tag.SIDProduttoreHardware, Guid)
        Dim SIDModelloHardwareOK As Guid
        Dim DescrizioneModelloHardwareOK As String = ""
        ' A Boolean declared without an initializer starts False; every row overwrites it before
        ' it is tested.
        Dim VisibileOK As Boolean

        'ModelliHardware
        SIDModelloHardwareOK = GUID_NULLO
        DescrizioneModelloHardwareOK = ""

        Dim ModuliComuni As New LanleRix.ModuliComuni.ModuliComuni(ConnectionTimeOut_internal)

        codDBCn = New SqlConnection(SP.StringaConnessione(NomeServer_internal, _
                                                          NomeDatabase_internal))
        Try
            codDBCn.Open()
        Catch ex As Exception
            insOK = True
            MsgBox(ex.Message, _
                   MsgBoxStyle.Critical, _
                   My.Resources.Attenzione)
        End Try

        If insOK = False Then

            ' Three columns: model key, description and flag.
            codDBMsg = "select distinct TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware, ModelliHardware.DescrizioneModello,"
            codDBMsg = codDBMsg & "  dbo.FNTipoProblemaTipoHardwareAutorizzato('" & SIDOrganizzazione_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema1_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & SIDTipoProblema2_internal.ToString & "',"
            codDBMsg = codDBMsg & "        '" & GUID_NULLO.ToString & "',"
            codDBMsg = codDBMsg & "        TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware,"
            codDBMsg = codDBMsg & "        TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware,"
            ' The model argument comes from the row, so each model gets its own flag.
            codDBMsg = codDBMsg & "        TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware)"
            codDBMsg = codDBMsg & " from TipiProblema3TipiHardwareAutorizzati"
            codDBMsg = codDBMsg & " inner join TipiHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = TipiHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = TipiHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & " inner join ProduttoriHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = ProduttoriHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = ProduttoriHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = ProduttoriHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & " inner join ModelliHardware"
            codDBMsg = codDBMsg & "   on TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = ModelliHardware.SIDOrganizzazione"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = ModelliHardware.SIDTipoHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = ModelliHardware.SIDProduttoreHardware"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware = ModelliHardware.SIDModelloHardware"
            codDBMsg = codDBMsg & " where TipiProblema3TipiHardwareAutorizzati.SIDOrganizzazione = '" & SIDOrganizzazione_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema1 = '" & SIDTipoProblema1_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema2 = '" & SIDTipoProblema2_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoProblema3 = '" & SIDTipoProblema3_internal.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDTipoHardware = '" & SIDTipoHardwareOK.ToString & "'"
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDProduttoreHardware = '" & SIDProduttoreHardwareOK.ToString & "'"
            ' Only GUID_NULLO models are excluded.
            codDBMsg = codDBMsg & "   and TipiProblema3TipiHardwareAutorizzati.SIDModelloHardware <> '" & GUID_NULLO.ToString & "'"
            codDBMsg = codDBMsg & " order by ModelliHardware.DescrizioneModello"

            codDBCmd = New SqlCommand(codDBMsg, codDBCn)

            Try
                codDBDr = codDBCmd.ExecuteReader()
            Catch ex As Exception
                insOK = True

                MsgBox(ex.Message, _
                       MsgBoxStyle.Critical, _
                       My.Resources.Attenzione)

            End Try

            If insOK = False Then

                With codDBDr
                    If .HasRows = True Then

                        Do While .Read
                            ' Model key at index 0, description at index 1, flag at index 2.
                            intCol = 0

                            'SIDModelloHardware
                            SIDModelloHardwareOK = .GetGuid(intCol)
                            intCol = intCol + 1S

                            'DescrizioneModelloHardware
                            DescrizioneModelloHardwareOK = .GetString(intCol)
                            DescrizioneModelloHardwareOK = Trim(DescrizioneModelloHardwareOK)
                            intCol = intCol + 1S

                            'Visibile
                            VisibileOK = .GetBoolean(intCol)
                            intCol = intCol + 1S

                            'Carico l'albero
                            Dim nNodoModelloHardware As TreeNode = NodoPadre.Nodes.Add(DescrizioneModelloHardwareOK)

                            ' All three keys are stored for the removal handler.
                            nNodoModelloHardware.Tag = New TipoNodo(TipoNodoAlberoStruttura.ModelloHardware)
                            nNodoModelloHardware.Tag.SIDTipoHardware = SIDTipoHardwareOK
                            nNodoModelloHardware.Tag.SIDProduttoreHardware = SIDProduttoreHardwareOK
                            nNodoModelloHardware.Tag.SIDModelloHardware = SIDModelloHardwareOK
                            ' A not-visible model is greyed and struck through with the forbidden
                            ' image; a visible one gets the type's icon.
                            If VisibileOK = False Then

                                nNodoModelloHardware.ForeColor = Color.Gray
                                nNodoModelloHardware.NodeFont = New Font(TreeViewTipiHardwareAutorizzati.Font,
                                                                         TreeViewTipiHardwareAutorizzati.Font.Style Or FontStyle.Strikeout)
                                nNodoModelloHardware.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)
                                nNodoModelloHardware.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_ICONA_IGNOTO_VIETATO)

                            Else

                                nNodoModelloHardware.ImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                       NomeDatabase_internal,
                                                                                                                       SIDOrganizzazione_internal,
                                                                                                                       SIDTipoHardwareOK)
                                nNodoModelloHardware.SelectedImageIndex = Icone_internal.CodiceIconaDinamicaPerSIDTipoHardware(NomeServer_internal,
                                                                                                                               NomeDatabase_internal,
                                                                                                                               SIDOrganizzazione_internal,
                                                                                                                               SIDTipoHardwareOK)

                            End If
                        Loop

                    End If
                    .Close()
                End With

            End If

            codDBCn.Close()
        End If

    End Sub

    '=========================================================================================================
    '=========================================================================================================
    '=========================================================================================================
    Private Sub TreeViewTipiHardwareAutorizzati_AfterSelect(ByVal sender As System.Object, _
                                                            ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewTipiHardwareAutorizzati.AfterSelect

    End Sub

    ''' <summary>
    ''' Sets which context-menu items are enabled for the node under a right-click. All three items
    ''' are disabled first, so a left click, or a right click on empty space, leaves every item off.
    ''' </summary>
    Private Sub TreeViewTipiHardwareAutorizzati_MouseDown(ByVal sender As System.Object,
                                                          ByVal e As System.Windows.Forms.MouseEventArgs
                                                          ) Handles TreeViewTipiHardwareAutorizzati.MouseDown

        ' The point is filled from the mouse event only on a right click.
        Dim pPoint As New Point()
        Dim nNodoSelezionato As New TreeNode

        ' Resetting here clears whatever state the previous click left.
        ContextMenuStripTipiHardwareAggiungi.Enabled = False
        ContextMenuStripTipiHardwareRimuovi.Enabled = False
        ContextMenuStripTipiHardwareAggiorna.Enabled = False

        ' Only the right button changes the menu state.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            pPoint.X = e.X
            pPoint.Y = e.Y

            ' e.X and e.Y are relative to the TreeView, which is what GetNodeAt expects. It
            ' returns Nothing when no node is at that point.
            nNodoSelezionato = TreeViewTipiHardwareAutorizzati.GetNodeAt(pPoint)

            'Se il punto del click è su un elemento
            If Not nNodoSelezionato Is Nothing Then

                'Imposto il nodo selezionato
                TreeViewTipiHardwareAutorizzati.Focus()
                ' Making the clicked node the SelectedNode matters because every menu handler
                ' reads SelectedNode. Without it they would act on whichever node was selected
                ' before.
                TreeViewTipiHardwareAutorizzati.SelectedNode = nNodoSelezionato

                ' The kind is read from the late-bound Tag. Every node built by the loaders
                ' receives a TipoNodo Tag, so the lookup works for all of them.
                Select Case CType(nNodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)

                    ' Root nodes allow Add and Refresh but never Remove.
                    Case TipoNodoAlberoStruttura.TipoProblema1,
                         TipoNodoAlberoStruttura.TipoProblema2,
                         TipoNodoAlberoStruttura.TipoProblema3

                        ContextMenuStripTipiHardwareAggiungi.Enabled = True
                        ContextMenuStripTipiHardwareAggiorna.Enabled = True

                    Case TipoNodoAlberoStruttura.TipoHardware

                        ' A type node is removable only when it has no children: the wildcard, or
                        ' a type whose producer rows all failed the joins. Example: a type with
                        ' one producer child keeps Remove disabled until that child is gone.
                        If nNodoSelezionato.Nodes.Count = 0S Then
                            ContextMenuStripTipiHardwareRimuovi.Enabled = True

                        End If

                    Case TipoNodoAlberoStruttura.ProduttoreHardware

                        ' The same rule applies to producers: only childless ones, such as the
                        ' wildcard producer, can be removed.
                        If nNodoSelezionato.Nodes.Count = 0S Then
                            ContextMenuStripTipiHardwareRimuovi.Enabled = True

                        End If

                    Case TipoNodoAlberoStruttura.ModelloHardware

                        ' Model nodes are always leaves, so Remove is always enabled for them.
                        ContextMenuStripTipiHardwareRimuovi.Enabled = True

                End Select

            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens the add dialog for the level of the selected root, then rebuilds the tree. The root is
    ''' removed and rebuilt after the dialog closes whatever the user did in it, so any additions
    ''' show up and the expansion state below the root is lost.
    ''' </summary>
    Private Sub ContextMenuStripTipiHardwareAggiungi_Click(ByVal sender As System.Object,
                                                           ByVal e As System.EventArgs) Handles ContextMenuStripTipiHardwareAggiungi.Click

        ' Replaced by SelectedNode below.
        Dim nNodoSelezionato As New TreeNode
        Dim TipoNodoSelezionatoOK As New TipoNodoAlberoStruttura
        ' A new add dialog is created per click and disposed at the end.
        Dim nFormTipiPostazioneAutorizzati As New FormAggiungiTipoHardwareAutorizzato

        ' Relies on SelectedNode being the root chosen by the right-click handler; this item is
        ' enabled only for roots.
        nNodoSelezionato = TreeViewTipiHardwareAutorizzati.SelectedNode

        ' Late-bound read of the node kind, converted to the enum.
        TipoNodoSelezionatoOK = CType(nNodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionatoOK

            Case TipoNodoAlberoStruttura.TipoProblema1

                ' Level-1 roots pass GUID_NULLO for the level-2 and level-3 keys, which is the
                ' same convention that selects level 1 on load.
                nFormTipiPostazioneAutorizzati.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
                                                                 SIDOrganizzazione_internal, SIDTipoProblema1_internal, GUID_NULLO, GUID_NULLO)
                ' The old root is removed before reloading, so the tree keeps a single root; the
                ' loader appends a new one.
                nNodoSelezionato.Remove()
                CaricaTipiProblema1TipiHardwareAutorizzati()

            Case TipoNodoAlberoStruttura.TipoProblema2

                nFormTipiPostazioneAutorizzati.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
                                                                 SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, GUID_NULLO)
                nNodoSelezionato.Remove()
                ' Reloads level 2 from the database after the dialog.
                CaricaTipiProblema2TipiHardwareAutorizzati()

            Case TipoNodoAlberoStruttura.TipoProblema3

                nFormTipiPostazioneAutorizzati.ShowDialogConDati(NomeServer_internal, NomeDatabase_internal, ConnectionTimeOut_internal, _
                                                                 SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal)
                nNodoSelezionato.Remove()
                ' Reloads level 3 after the dialog.
                CaricaTipiProblema3TipiHardwareAutorizzati()

        End Select

        ' Runs after every branch, so the dialog is disposed even for a kind that matches no case.
        nFormTipiPostazioneAutorizzati.Dispose()

    End Sub

    ''' <summary>
    ''' Asks for confirmation, removes the authorization for the selected node's keys through the
    ''' level-specific SP call, then prunes the tree without reloading it. The level comes from the
    ''' form's problem-type fields, as on load; the depth of the removal comes from the node kind,
    ''' with GUID_NULLO filling the keys below it.
    ''' </summary>
    Private Sub ContextMenuStripTipiHardwareRimuovi_Click(ByVal sender As System.Object, _
                                                          ByVal e As System.EventArgs) Handles ContextMenuStripTipiHardwareRimuovi.Click

        Dim nNodoSelezionato As New TreeNode
        Dim TipoNodoSelezionatoOK As New TipoNodoAlberoStruttura


        ' Keys below the node's depth stay GUID_NULLO and are passed that way.
        Dim SIDTipoHardwareOK As Guid = GUID_NULLO
        Dim SIDProduttoreHardwareOK As Guid = GUID_NULLO
        Dim SIDModelloHardwareOK As Guid = GUID_NULLO
        ' One SP instance makes the removal call, and its error properties are read right after.
        Dim sp As New SP(ConnectionTimeOut_internal)

        nNodoSelezionato = TreeViewTipiHardwareAutorizzati.SelectedNode

        ' A root node matches no case here, so nothing happens for it; Remove is disabled for
        ' roots anyway.
        TipoNodoSelezionatoOK = CType(nNodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionatoOK
            Case TipoNodoAlberoStruttura.TipoHardware
                ' Type node: only the type key is taken, and producer and model go as GUID_NULLO.
                SIDTipoHardwareOK = CType(nNodoSelezionato.Tag.SIDTipoHardware, Guid)
                ' Declining the confirmation leaves both the database and the tree unchanged.
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' Same level test as on load: GUID_NULLO at level 2 means level 1, then
                    ' GUID_NULLO at level 3 means level 2.
                    If SIDTipoProblema2_internal = GUID_NULLO Then
                        sp.SPTipoProblema1RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal,
                                                                         SIDTipoHardwareOK, GUID_NULLO, GUID_NULLO)
                    ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
                        sp.SPTipoProblema2RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal,
                                                                         SIDTipoHardwareOK, GUID_NULLO, GUID_NULLO)
                    Else
                        sp.SPTipoProblema3RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal,
                                                                         SIDTipoHardwareOK, GUID_NULLO, GUID_NULLO)
                    End If

                    ' On error, DescrizioneErrore is shown and the method returns, so the node
                    ' stays in the tree.
                    If sp.ErroreProcedura Then
                        MsgBox(sp.DescrizioneErrore,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)
                        Exit Sub
                    End If

                    ' The success message is shown before the tree is pruned.
                    MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                           MsgBoxStyle.Exclamation, _
                           My.Resources.Attenzione)

                    ' A type node is removable only when childless, so removing it takes no other
                    ' nodes with it.
                    nNodoSelezionato.Remove()

                End If
            Case TipoNodoAlberoStruttura.ProduttoreHardware

                ' Producer node: type and producer keys from its Tag, model GUID_NULLO.
                SIDTipoHardwareOK = CType(nNodoSelezionato.Tag.SIDTipoHardware, Guid)
                SIDProduttoreHardwareOK = CType(nNodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                ' Declining leaves everything unchanged.
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' Same level choice as for type nodes.
                    If SIDTipoProblema2_internal = GUID_NULLO Then
                        sp.SPTipoProblema1RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, GUID_NULLO)
                    ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
                        sp.SPTipoProblema2RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, GUID_NULLO)
                    Else
                        sp.SPTipoProblema3RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, GUID_NULLO)
                    End If

                    If sp.ErroreProcedura Then
                        MsgBox(sp.DescrizioneErrore,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)
                        Exit Sub
                    End If

                    MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                           MsgBoxStyle.Exclamation, _
                           My.Resources.Attenzione)

                    ' If this producer was its type's only child, the type node is removed with
                    ' it, so no empty type remains. Example: a type holding P1 and P2 keeps its
                    ' node when P1 goes, and loses it when P2 goes next.
                    If nNodoSelezionato.Parent.Nodes.Count = 1S Then
                        nNodoSelezionato.Parent.Remove()
                    Else
                        ' Other producers remain, so only this node is removed.
                        nNodoSelezionato.Remove()
                    End If

                End If

            Case TipoNodoAlberoStruttura.ModelloHardware

                ' Model node: all three keys from its Tag.
                SIDTipoHardwareOK = CType(nNodoSelezionato.Tag.SIDTipoHardware, Guid)
                SIDProduttoreHardwareOK = CType(nNodoSelezionato.Tag.SIDProduttoreHardware, Guid)
                SIDModelloHardwareOK = CType(nNodoSelezionato.Tag.SIDModelloHardware, Guid)
                If MsgBox(My.Resources.Sei_sicuro_di_rimuovere_l_elemento_selezionato, _
                          MsgBoxStyle.YesNo + MsgBoxStyle.Question, _
                          My.Resources.Attenzione) = MsgBoxResult.Yes Then

                    ' Same level choice as above, passing the full three-key path.
                    If SIDTipoProblema2_internal = GUID_NULLO Then
                        sp.SPTipoProblema1RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, SIDModelloHardwareOK)
                    ElseIf SIDTipoProblema3_internal = GUID_NULLO Then
                        sp.SPTipoProblema2RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, SIDModelloHardwareOK)
                    Else
                        sp.SPTipoProblema3RimuoviTipoHardwareAutorizzato(NomeServer_internal, NomeDatabase_internal, False, SIDOrganizzazione_internal, SIDTipoProblema1_internal, SIDTipoProblema2_internal, SIDTipoProblema3_internal,
                                                                         SIDTipoHardwareOK, SIDProduttoreHardwareOK, SIDModelloHardwareOK)
                    End If

                    If sp.ErroreProcedura Then
                        MsgBox(sp.DescrizioneErrore,
                               MsgBoxStyle.Critical,
                               My.Resources.Attenzione)
                        Exit Sub
                    End If

                    MsgBox(My.Resources.Elemento_rimosso_correttamente, _
                           MsgBoxStyle.Exclamation, _
                           My.Resources.Attenzione)

                    ' Pruning climbs up to two levels. If the model was its producer's only child
                    ' and that producer was its type's only child, the type node goes; if only the
                    ' first holds, the producer goes; otherwise just the model. Example: type T
                    ' with producer P holding M1 and M2, removing M1 drops one node, removing M2
                    ' next drops T.
                    If nNodoSelezionato.Parent.Nodes.Count = 1S Then
                        If nNodoSelezionato.Parent.Parent.Nodes.Count = 1S Then
                            nNodoSelezionato.Parent.Parent.Remove()
                        Else
                            nNodoSelezionato.Parent.Remove()
                        End If
                    Else
                        nNodoSelezionato.Remove()
                    End If

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Rebuilds the tree from the database for the selected root's level; only roots enable this
    ''' item.
    ''' </summary>
    Private Sub ContextMenuStripTipiHardwareAggiorna_Click(ByVal sender As System.Object, _
                                                           ByVal e As System.EventArgs) Handles ContextMenuStripTipiHardwareAggiorna.Click

        Dim nNodoSelezionato As New TreeNode
        Dim TipoNodoSelezionatoOK As New TipoNodoAlberoStruttura

        nNodoSelezionato = TreeViewTipiHardwareAutorizzati.SelectedNode

        ' The node kind decides which level's loader rebuilds the tree.
        TipoNodoSelezionatoOK = CType(nNodoSelezionato.Tag.TipoNodo, TipoNodoAlberoStruttura)
        Select Case TipoNodoSelezionatoOK

            Case TipoNodoAlberoStruttura.TipoProblema1

                ' The old root is removed first, because the loader appends a new root.
                nNodoSelezionato.Remove()
                CaricaTipiProblema1TipiHardwareAutorizzati()

            Case TipoNodoAlberoStruttura.TipoProblema2

                nNodoSelezionato.Remove()
                CaricaTipiProblema2TipiHardwareAutorizzati()

            Case TipoNodoAlberoStruttura.TipoProblema3

                nNodoSelezionato.Remove()
                ' Reload for level 3, reading all three problem-type keys from the fields again.
                CaricaTipiProblema3TipiHardwareAutorizzati()

        End Select

    End Sub

End Class
