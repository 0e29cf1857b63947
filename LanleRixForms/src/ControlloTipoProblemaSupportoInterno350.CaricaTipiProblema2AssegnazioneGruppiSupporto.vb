' Fills a tree node with the support groups that
' TipiProblema2GruppiSupportoAutorizzatiAssegnazione holds for the current organisation, the two
' problem-type keys and the pair of support-group type keys read from that node's tag, and also
' seeds the closing tree with its root. The loader runs three queries in a fixed order on one
' connection. The resulting children are an optional catch-all node, then the GUID_SISTEMA group
' if it has a row, then the remaining groups sorted by description. Each child gets a TipoNodo tag
' holding the three group keys, and groups whose third query column is false are drawn grey,
' struck through and with the forbidden icon. A failure at any step shows a message box and skips
' every later step.
#Region "Imports"

Imports LanleRix.StoredProcedures

Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D

Imports System.ServiceProcess

#End Region

Partial Public Class ControlloTipoProblemaSupportoInterno350
    Inherits _ControlloTipoProblemaGenerico350

#Region "Nuove Funzioni"

    ''' <summary>
    ''' NodoPadre.Tag is read late-bound, so it must expose SIDTipoGruppoSupporto1 and
    ''' SIDTipoGruppoSupporto2. The node's children are rebuilt on each successful call, so calling
    ''' it twice does not duplicate them.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiAssegnazioneGruppiSupporto(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        ' Used as the running column ordinal while each row is read, reset to 0 before every row.
        Dim i As Integer = 0
        Dim SqlConnectionDB As SqlConnection
        Dim SqlCommandLeggi As SqlCommand
        Dim SqlDRDati As SqlDataReader = Nothing
        ' Starts False and turns True on the first failure; every later step tests it, so one
        ' error stops all remaining queries.
        Dim GoErrore As Boolean

        Dim Stringa As String = ""
        ' These two keys narrow all three queries and are copied unchanged into every child's tag.
        Dim SIDTipoGruppoSupporto1 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto1
        Dim SIDTipoGruppoSupporto2 As Guid = NodoPadre.Tag.SIDTipoGruppoSupporto2

        Dim SIDGruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String

        Dim NodoFiglio As System.Windows.Forms.TreeNode

        Dim Predefinito As Boolean = False

        ' The connection string comes from NomeServer and NomeDatabase; opening happens inside the
        ' next Try so a failure is reported by message box rather than thrown.
        SqlConnectionDB = New SqlConnection(LogiXSP.StringaConnessione(NomeServer, NomeDatabase))

        Try
            SqlConnectionDB.Open()
        Catch EX As Exception
            ' When opening fails the whole outer block is skipped, including its Finally, and the
            ' tree keeps its old children.
            GoErrore = True
            MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
        End Try

        If Not GoErrore Then
            Try
            ' Cleared only after the connection is open, so a failed open leaves the previous
            ' children in place.
            NodoPadre.Nodes.Clear()

            ' This query only tests whether a row exists whose SIDGruppoSupporto equals GUID_NULLO
            ' for these keys; the selected value is never read.
            Stringa = "select SIDGruppoSupporto"
            Stringa &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
            ' Guid.ToString gives the hyphenated 36-character form, which SQL Server converts to
            ' uniqueidentifier when compared as a quoted literal.
            Stringa &= " where SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
            Stringa &= "   and SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
            Stringa &= "   and SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
            Stringa &= "   and SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
            Stringa &= "   and SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
            Stringa &= "   and SIDGruppoSupporto = '" & GUID_NULLO.ToString & "'"
            SqlCommandLeggi = New SqlCommand(Stringa, SqlConnectionDB)

            Try
                SqlDRDati = SqlCommandLeggi.ExecuteReader()
            Catch EX As Exception
                GoErrore = True
                MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
            End Try

            If Not GoErrore Then
                With SqlDRDati
                    ' HasRows is enough because the reader is never advanced; one matching row or
                    ' many produces a single catch-all node.
                    If .HasRows Then
                        'Aggiungo il nodo "tutti gli oggetti al di sotto di questo livello"
                        NodoFiglio = NodoPadre.Nodes.Add(My.Resources.TUTTI_GLI_OGGETTI_AL_DI_SOTTO_DI_QUESTO_LIVELLO)
                        With NodoFiglio
                            .Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupporto)

                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)

                            .Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            .Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            ' GUID_NULLO as the group key marks this child as the level-wide entry
                            ' rather than a specific group.
                            .Tag.SIDGruppoSupporto = GUID_NULLO
                        End With
                    End If
                    ' The reader must be closed before the next ExecuteReader on the same
                    ' connection, since a SqlConnection allows only one open reader unless
                    ' multiple active result sets are enabled.
                    .Close()
                End With

                'Carico i gruppi di supporto... a parte Sistema...

                Stringa = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                ' The third column is this function's result, called with the organisation,
                ' SIDTipoProblema1, GUID_NULLO twice, then the row's two group-type keys and group
                ' key; it is read with GetBoolean, so it must return a bit.
                Stringa &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                Stringa &= "        '" & SIDTipoProblema1.ToString & "',"
                Stringa &= "        '" & GUID_NULLO.ToString & "',"
                Stringa &= "        '" & GUID_NULLO.ToString & "',"
                Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto)"
                Stringa &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                ' Inner joins drop any authorisation row lacking a matching TipiGruppoSupporto1,
                ' TipiGruppoSupporto2 or GruppiSupporto row, so such a group never gets a node.
                Stringa &= " inner join TipiGruppoSupporto1"
                Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                Stringa &= " inner join TipiGruppoSupporto2"
                Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                Stringa &= " inner join GruppiSupporto"
                Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                Stringa &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                ' Together with the next condition this keeps only rows whose group is
                ' GUID_SISTEMA.
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = '" & GUID_SISTEMA.ToString & "'"
                SqlCommandLeggi = New SqlCommand(Stringa, SqlConnectionDB)

                Try
                    SqlDRDati = SqlCommandLeggi.ExecuteReader()
                Catch EX As Exception
                    GoErrore = True
                    MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                End Try

                If Not GoErrore Then
                    With SqlDRDati
                        If .HasRows Then
                            ' Only the first row is read, so at most one node is added for the
                            ' GUID_SISTEMA group.
                            .Read()
                            ' Columns are read by ordinal 0, 1, 2 in SELECT order; any change to
                            ' the select list has to be mirrored here and in the loop below.
                            i = 0
                            SIDGruppoSupporto = .GetGuid(i)
                            i += 1
                            ' Trim strips padding before the suffix is added, so a stored "
                            ' Sistema  " becomes "Sistema" followed by the Predefinito resource
                            ' text in parentheses.
                            DescrizioneGruppoSupporto = Trim(.GetString(i)) & " (" & My.Resources.Predefinito & ")"
                            i += 1
                            Predefinito = .GetBoolean(i)

                            NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                            With NodoFiglio
                                .Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupporto)

                                .Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                .Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                .Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                ' A false function result does not hide the group; the node is
                                ' still added but shown as not authorised.
                                If Not Predefinito Then
                                    .ForeColor = Color.Gray
                                    ' Or adds Strikeout to the tree's current style, so a Bold
                                    ' tree font gives Bold plus Strikeout; a new Font is created
                                    ' for each such node.
                                    .NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)

                                    .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                    .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                Else
                                    .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                    .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                End If
                            End With
                        End If
                        ' Closed before the third query for the same one-open-reader reason.
                        .Close()
                    End With

                    ' Same select and joins as above, but excluding both GUID_NULLO and
                    ' GUID_SISTEMA so no group already added appears twice, and ordered by
                    ' description so these nodes follow the system node alphabetically.
                    Stringa = "select distinct TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto, GruppiSupporto.DescrizioneGruppoSupporto,"
                    Stringa &= "  dbo.FNTipoProblemaGruppoSupportoAutorizzatoAssegnazione('" & SIDOrganizzazione.ToString & "',"
                    Stringa &= "        '" & SIDTipoProblema1.ToString & "',"
                    Stringa &= "        '" & GUID_NULLO.ToString & "',"
                    Stringa &= "        '" & GUID_NULLO.ToString & "',"
                    Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1,"
                    Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2,"
                    Stringa &= "        TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto)"
                    Stringa &= " from TipiProblema2GruppiSupportoAutorizzatiAssegnazione"
                    Stringa &= " inner join TipiGruppoSupporto1"
                    Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto1.SIDOrganizzazione"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto1.SIDTipoGruppoSupporto1"
                    Stringa &= " inner join TipiGruppoSupporto2"
                    Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = TipiGruppoSupporto2.SIDOrganizzazione"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = TipiGruppoSupporto2.SIDTipoGruppoSupporto1"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = TipiGruppoSupporto2.SIDTipoGruppoSupporto2"
                    Stringa &= " inner join GruppiSupporto"
                    Stringa &= "   on TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = GruppiSupporto.SIDOrganizzazione"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = GruppiSupporto.SIDTipoGruppoSupporto1"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = GruppiSupporto.SIDTipoGruppoSupporto2"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto = GruppiSupporto.SIDGruppoSupporto"
                    Stringa &= " where TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDOrganizzazione = '" & SIDOrganizzazione.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema1 = '" & SIDTipoProblema1.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoProblema2 = '" & SIDTipoProblema2.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto1 = '" & SIDTipoGruppoSupporto1.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDTipoGruppoSupporto2 = '" & SIDTipoGruppoSupporto2.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_NULLO.ToString & "'"
                    Stringa &= "   and TipiProblema2GruppiSupportoAutorizzatiAssegnazione.SIDGruppoSupporto <> '" & GUID_SISTEMA.ToString & "'"
                    Stringa &= " order by GruppiSupporto.DescrizioneGruppoSupporto"
                    SqlCommandLeggi = New SqlCommand(Stringa, SqlConnectionDB)

                    Try
                        SqlDRDati = SqlCommandLeggi.ExecuteReader()
                    Catch EX As Exception
                        GoErrore = True
                        MsgBox(EX.Message, MsgBoxStyle.Critical, My.Resources.Attenzione)
                    End Try

                    If Not GoErrore Then
                        With SqlDRDati
                            If .HasRows Then
                                ' Each row becomes one child, labelled with the trimmed
                                ' description only and without the Predefinito suffix.
                                Do While .Read()
                                    i = 0
                                    SIDGruppoSupporto = .GetGuid(i)
                                    i += 1
                                    DescrizioneGruppoSupporto = Trim(.GetString(i))
                                    i += 1
                                    Predefinito = .GetBoolean(i)

                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)

                                    With NodoFiglio
                                        .Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2GruppoSupporto)

                                        .Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                        .Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                        .Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                        ' Same styling rule as for the system group: false gives
                                        ' grey, strikeout and the forbidden icon; true gives the
                                        ' normal group icon.
                                        If Not Predefinito Then
                                            .ForeColor = Color.Gray

                                            .NodeFont = New Font(Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font, Me.TreeViewGruppiSupportoAutorizzatiAssegnazione.Font.Style Or FontStyle.Strikeout)

                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                                        Else
                                            .ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                            .SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_GRUPPOSUPPORTO)
                                        End If
                                    End With
                                Loop
                            End If
                            .Close()
                        End With
                    End If
                End If
            End If

            Finally
            ' Runs on every path through the inner Try; an exception not caught above, such as
            ' GetGuid or GetBoolean meeting a NULL column, still reaches the caller, but only
            ' after the reader and connection are closed here.
            If SqlDRDati IsNot Nothing Then SqlDRDati.Close()
            ' Closing returns the connection to the ADO.NET pool, so each call opens and releases
            ' its own connection.
            SqlConnectionDB.Close()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Adds a new root to TreeViewGruppiSupportoAutorizzatiChiusura without clearing it first, so
    ''' each call appends another root.
    ''' </summary>
    Public Sub CaricaTipiProblema2GruppiSupportoAutorizzatiChiusura_NodoRadice()
        Dim NodoRadice As System.Windows.Forms.TreeNode = TreeViewGruppiSupportoAutorizzatiChiusura.Nodes.Add(My.Resources.Radice)

        ' The root is tagged as a TipoProblema2 node and carries no group keys of its own.
        NodoRadice.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.TipoProblema2)
        NodoRadice.ImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)
        NodoRadice.SelectedImageIndex = Icone.ImageListDinamica.Images.IndexOfKey(Icone.IMMAGINE_TIPO_PROBLEMA2)

        ' Children are loaded into the root before it is expanded, so their nodes already exist
        ' when the expanded view is drawn.
        CaricaTipiProblema2GruppiSupportoAutorizzatiChiusuraTipiGruppoSupporto1(NodoRadice)

        ' Expanding after loading makes the first level of children visible at once.
        NodoRadice.Expand()
    End Sub

#End Region

End Class
