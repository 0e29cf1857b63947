' Two routines fill the children of a structure-tree node from a SQL Server database. Both read
' the server, database, configuration and version late-bound from the parent node's Tag, open
' their own SqlConnection and close it in a Finally block. A child found among the existing
' siblings by matching identifier only has its text updated; otherwise a new child is added. The
' new child's Tag gets a copy of the context, so the node can later be expanded the same way. A
' failed query adds a red access-denied child, and a failed connection shows a message box.
#Region "Imports"

Imports LanleRix.StoredProcedures
Imports LanleRix.IconeHardware

#End Region

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni di variabili"

#End Region

#Region "Eventi"

#End Region

#Region "Metodi Privati"

    ''' <summary>
    ''' Fills NodoPadre with one Flag2 child per row joining QG flag2 components, organizations and
    ''' flag2 types, filtered by the parent's SIDQGFlag2 and SIDOrganizzazione. It first counts
    ''' those rows to size the optional progress bar, then reads them ordered by description.
    ''' </summary>
    Private Sub CaricaQGFlag2OrganizzazioniFlag(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim itemAttuale As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        ' Serves as the loop counter while stale children are cleared, and later as the running
        ' row number shown on the progress bar.
        Dim indice As Long
        Dim IndiceUltimo As Long
        Dim indiceFiglio As Long
        Dim TreeNodeTemporaneo As System.Windows.Forms.TreeNode
        Dim trovato As Boolean
        Dim Cnn1 As System.Data.SqlClient.SqlConnection
        Dim Cmd1 As System.Data.SqlClient.SqlCommand
        Dim Ds1 As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErrConn As Boolean
        Dim ErrComm As Boolean
        Dim MsgErrore As String
        Dim Sql As String
        Dim SIDQGFlag2 As Guid
        Dim SIDOrganizzazione As Guid
        Dim SIDFlag2 As Guid
        Dim DescrizioneFlag2 As String
        Dim NumeroRecordTotali As Long
        Dim UsaProgressBar As Boolean

        ' In this routine objSP is used only to build the connection string.
        Dim objSP As New SP(ConnectionTimeOut_internal)

        ' Marks the parent as expanded before any loading, so the flag stays set even when the
        ' database cannot be reached.
        NodoPadre.Tag.NodoAperto = True
        RaiseEvent MostraCursoreClessidra()
        ' Paired with EndUpdate in the Finally block, so the tree repaints once after all children
        ' are added or renamed.
        Albero.BeginUpdate()

        ' NodoPadre.Tag is read late-bound. It must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase, SIDQGFlag2 and SIDOrganizzazione.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'PULISCE I FIGLI
        If Not NodoPadre.FirstNode Is Nothing Then
            ' The next sibling is saved before the current node can be removed, because a removed
            ' node no longer links to its former siblings. Example: children A (Flag2), B
            ' (Accessi_Negati), C. Pass 1 looks at A and moves to B. Pass 2 looks at B, moves to
            ' C, then removes B. Pass 3 looks at C and does not advance.
            TreeNodeTemporaneo = NodoPadre.FirstNode
            ' The bounds are fixed from the original children, so the pass count equals the
            ' starting child count, even though removals renumber the remaining nodes.
            IndiceUltimo = NodoPadre.LastNode.Index
            For indice = NodoPadre.FirstNode.Index To IndiceUltimo
                itemAttuale = TreeNodeTemporaneo
                If indice <> IndiceUltimo Then
                    TreeNodeTemporaneo = TreeNodeTemporaneo.NextNode
                End If
                ' Only earlier access-denied nodes are cleared. Real Flag2 children stay so they
                ' can be matched and renamed below. Every child left afterwards is expected to
                ' carry a SIDFlag2 in its Tag.
                If itemAttuale.Tag.TipoNodo = TipoNodoAlberoStruttura.Accessi_Negati Then
                    itemAttuale.Remove()
                End If
            Next
        End If

        Dim Server As String = objSP.StringaConnessione(NomeServer, NomeDataBase)
        Cnn1 = New System.Data.SqlClient.SqlConnection(Server)
        Try
        Try
            ' A connection failure is recorded rather than thrown, so control reaches the message
            ' box at the end of the If and the Finally cleanup.
            Cnn1.Open()
        Catch exErr As System.Exception
            ErrConn = True
            MsgErrore = exErr.Message
        End Try

        If Not ErrConn Then

            'Flag2 di QG

            'LEGGE I FLAG2 ASSEGNATI ALL'ORGANIZZAZIONE
            'PER CONTARE IL NUMERO DI RECORD

            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                UsaProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                ' Uses the same joins and filters as the list query below, so the count equals the
                ' number of rows that will advance the bar.
                Sql = "Select count(*) as NumeroRecord"
                Sql = Sql & " from QueryRentadorQGFlag2Componenti"
                Sql = Sql & " inner join Organizzazioni"
                Sql = Sql & "   on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql = Sql & " inner join TipiFlag2"
                Sql = Sql & "   on (QueryRentadorQGFlag2Componenti.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                Sql = Sql & "   and QueryRentadorQGFlag2Componenti.SIDFlag2 = TipiFlag2.SIDFlag2)"
                Sql = Sql & " where QueryRentadorQGFlag2Componenti.SIDQGFlag2 = @SIDQGFlag2"
                Sql = Sql & "   and QueryRentadorQGFlag2Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                Cmd1 = New System.Data.SqlClient.SqlCommand(Sql, Cnn1)
                ' The GUIDs are passed as their string form, so the parameters carry text, which
                ' is compared against the identifier columns.
                Cmd1.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
                Cmd1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Ds1 = Cmd1.ExecuteReader
                Catch exErr As System.Exception
                    ErrComm = True
                    MsgErrore = exErr.Message
                End Try
                If Not ErrComm Then
                    With Ds1
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an int, read with GetInt32. With 3 matching rows
                            ' the Maximum becomes 3, and the loop below steps Value through 1, 2
                            ' and 3.
                            NumeroRecordTotali = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecordTotali
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The count reader must be closed before the same connection runs the next
                        ' command, since a SqlConnection allows only one open reader here.
                        .Close()
                    End With
                Else
                    'CREA IL NODO PER IL MESSAGGIO DI ACCESSO NEGATO SE NON E' STATO GIA' CREATO
                    itemAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    itemAttuale.ForeColor = System.Drawing.Color.Red
                    itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessi_Negati)
                    itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            Else
                ' Without a progress bar the count query is skipped entirely, and ErrComm is
                ' cleared so the list query still runs.
                UsaProgressBar = False
                ErrComm = False
            End If

            If Not ErrComm Then

                If UsaProgressBar Then
                    ' Restarts the counter for the list loop, leaving the bar empty before the
                    ' first row arrives.
                    indice = 0
                    ProgressBarCaricamentoDati_internal.Value = indice
                End If

                Sql = "Select QueryRentadorQGFlag2Componenti.SIDQGFlag2 as SIDQGFlag2,"
                Sql = Sql & " QueryRentadorQGFlag2Componenti.SIDOrganizzazione as SIDOrganizzazione,"
                Sql = Sql & " QueryRentadorQGFlag2Componenti.SIDFlag2 as SIDFlag2,"
                Sql = Sql & " TipiFlag2.DescrizioneFlag2 as DescrizioneFlag2"
                Sql = Sql & " from QueryRentadorQGFlag2Componenti"
                Sql = Sql & " inner join Organizzazioni"
                Sql = Sql & "   on QueryRentadorQGFlag2Componenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                Sql = Sql & " inner join TipiFlag2"
                Sql = Sql & "   on (QueryRentadorQGFlag2Componenti.SIDOrganizzazione = TipiFlag2.SIDOrganizzazione"
                Sql = Sql & "   and QueryRentadorQGFlag2Componenti.SIDFlag2 = TipiFlag2.SIDFlag2)"
                Sql = Sql & " where QueryRentadorQGFlag2Componenti.SIDQGFlag2 = @SIDQGFlag2"
                Sql = Sql & "   and QueryRentadorQGFlag2Componenti.SIDOrganizzazione = @SIDOrganizzazione"
                Sql = Sql & " order by TipiFlag2.DescrizioneFlag2"

                Cmd1 = New System.Data.SqlClient.SqlCommand(Sql, Cnn1)
                Cmd1.Parameters.AddWithValue("@SIDQGFlag2", NodoPadre.Tag.SIDQGFlag2.ToString)
                Cmd1.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    Ds1 = Cmd1.ExecuteReader
                Catch exErr As System.Exception
                    ErrComm = True
                    MsgErrore = exErr.Message
                End Try

                If Not ErrComm Then

                    With Ds1
                        If .HasRows Then
                            While .Read
                                If UsaProgressBar Then
                                    indice += 1
                                    ' The step is capped at Maximum, because a value beyond the
                                    ' range of a ProgressBar raises an exception. This covers rows
                                    ' added between the count and the read.
                                    If indice <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = indice
                                    End If
                                End If
                                SIDQGFlag2 = .GetGuid(0)
                                SIDOrganizzazione = .GetGuid(1)
                                SIDFlag2 = .GetGuid(2)
                                ' Descriptions are trimmed so padded column values do not show as
                                ' trailing spaces in the tree.
                                DescrizioneFlag2 = Trim(.GetString(3))
                                '
                                TreeNodeTemporaneo = NodoPadre.FirstNode
                                trovato = False
                                ' With no children yet there is nothing to match against, so the
                                ' row becomes a new child directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    itemAttuale = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                    itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2)
                                    itemAttuale.Tag.NomeServer = NomeServer
                                    itemAttuale.Tag.NomeDataBase = NomeDataBase
                                    itemAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    itemAttuale.Tag.VersioneDataBase = VersioneDataBase
                                    itemAttuale.Tag.SIDQGFlag2 = SIDQGFlag2
                                    itemAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                                    itemAttuale.Tag.SIDFlag2 = SIDFlag2
                                    ' IndexOfKey returns -1 when the key is not in the image list.
                                    itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                Else
                                    ' Every sibling is scanned without stopping at a match, and a
                                    ' match is only renamed. Children whose SIDFlag2 is not
                                    ' returned by the query are left in place.
                                    For indiceFiglio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' GUIDs are compared through their string form, because
                                        ' the Tag is late-bound.
                                        If TreeNodeTemporaneo.Tag.SIDFlag2.ToString = SIDFlag2.ToString Then
                                            trovato = True
                                            itemAttuale = TreeNodeTemporaneo
                                            itemAttuale.Text = DescrizioneFlag2
                                        End If
                                        TreeNodeTemporaneo = TreeNodeTemporaneo.NextNode
                                    Next
                                    If Not trovato Then
                                        ' The new child copies SIDQGFlag2 and SIDOrganizzazione
                                        ' from the row. Because of the where clause, these equal
                                        ' the parent's values.
                                        itemAttuale = NodoPadre.Nodes.Add(DescrizioneFlag2)
                                        itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Flag2)
                                        itemAttuale.Tag.NomeServer = NomeServer
                                        itemAttuale.Tag.NomeDataBase = NomeDataBase
                                        itemAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        itemAttuale.Tag.VersioneDataBase = VersioneDataBase
                                        itemAttuale.Tag.SIDQGFlag2 = SIDQGFlag2
                                        itemAttuale.Tag.SIDOrganizzazione = SIDOrganizzazione
                                        itemAttuale.Tag.SIDFlag2 = SIDFlag2
                                        itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                        itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG)
                                    End If
                                End If
                            End While
                        End If
                        .Close()
                    End With
                Else
                    'CREA IL NODO PER IL MESSAGGIO DI ACCESSO NEGATO SE NON E' STATO GIA' CREATO
                    itemAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    itemAttuale.ForeColor = System.Drawing.Color.Red
                    itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessi_Negati)
                    itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                    itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_FLAG_VIETATO)
                End If
            End If

        Else
            ' The resource text is joined with the exception message captured when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader may already be closed here; closing a SqlDataReader again has no effect.
            If Not Ds1 Is Nothing Then Ds1.Close()
            Cnn1.Close()

        ' The bar is hidden only when this call showed it, so a bar that was never assigned is not
        ' touched.
        If UsaProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Because this and the cursor event sit in Finally, the tree and cursor are restored even
        ' when a query throws.
        Albero.EndUpdate()
        RaiseEvent MostraCursoreDefault()
        End Try
    End Sub

    ''' <summary>
    ''' Adds to NodoPadre a single QG_Flag3 child, taken from the first row of all QG flag3 entries
    ''' sorted by description. An existing child with the same SIDQGFlag3 is renamed instead. Unlike
    ''' the Flag2 loader, it clears no children, uses no progress bar and raises no cursor events.
    ''' </summary>
    Private Sub CaricaQGFlag3PrimoValore(ByRef NodoPadre As System.Windows.Forms.TreeNode)
        Dim itemAttuale As New System.Windows.Forms.TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix
        Dim VersioneDataBase As Version
        Dim indice As Integer
        Dim trovato As Boolean
        Dim TreeNodeTemporaneo As System.Windows.Forms.TreeNode
        Dim Cnn1 As System.Data.SqlClient.SqlConnection
        Dim Cmd1 As System.Data.SqlClient.SqlCommand
        Dim Ds1 As System.Data.SqlClient.SqlDataReader = Nothing
        Dim ErrConn As Boolean
        Dim ErrComm As Boolean
        Dim MsgErrore As String
        Dim Sql As String
        Dim SIDQGFlag3 As Guid
        Dim DescrizioneQGFlag3 As String

        Dim objSP As New SP(ConnectionTimeOut_internal)

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        Dim Server As String = objSP.StringaConnessione(NomeServer, NomeDataBase)
        Cnn1 = New System.Data.SqlClient.SqlConnection(Server)
        Try
        Try
            Cnn1.Open()
        Catch exErr As System.Exception
            ErrConn = True
            MsgErrore = exErr.Message
        End Try

        If Not ErrConn Then
            Sql = "Select SIDQGFlag3, DescrizioneQGFlag3"
            Sql = Sql & " from QueryRentadorQGFlag3"
            Sql = Sql & " order by DescrizioneQGFlag3"
            Cmd1 = New System.Data.SqlClient.SqlCommand(Sql, Cnn1)
            Try
                ' A failed query only sets ErrComm, and the exception text is not kept. The
                ' access-denied node below is the only sign of the failure.
                Ds1 = Cmd1.ExecuteReader
            Catch exErr As System.Exception
                ErrComm = True
            End Try
            If Not ErrComm Then
                With Ds1
                    If .HasRows Then
                        ' Only one row is read. With entries described as Alpha and Beta, only
                        ' Alpha becomes a child.
                        .Read()
                        SIDQGFlag3 = .GetGuid(0)
                        DescrizioneQGFlag3 = Trim(.GetString(1))
                        '
                        TreeNodeTemporaneo = NodoPadre.FirstNode
                        trovato = False
                        If NodoPadre.FirstNode Is Nothing Then
                            itemAttuale = NodoPadre.Nodes.Add(DescrizioneQGFlag3)
                            itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.QG_Flag3)
                            itemAttuale.Tag.NomeServer = NomeServer
                            itemAttuale.Tag.NomeDataBase = NomeDataBase
                            itemAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            itemAttuale.Tag.VersioneDataBase = VersioneDataBase
                            itemAttuale.Tag.SIDQGFlag3 = SIDQGFlag3
                            itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                            itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                        Else
                            ' As in the Flag2 loader, every existing child is scanned, and each
                            ' must expose SIDQGFlag3 in its Tag for the comparison to succeed.
                            For indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If TreeNodeTemporaneo.Tag.SIDQGFlag3.ToString = SIDQGFlag3.ToString Then
                                    trovato = True
                                    itemAttuale = TreeNodeTemporaneo
                                    itemAttuale.Text = DescrizioneQGFlag3
                                End If
                                TreeNodeTemporaneo = TreeNodeTemporaneo.NextNode
                            Next
                            ' A new child carries only the shared context and SIDQGFlag3. It gets
                            ' no organization or Flag2 identifiers.
                            If Not trovato Then
                                itemAttuale = NodoPadre.Nodes.Add(DescrizioneQGFlag3)
                                itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.QG_Flag3)
                                itemAttuale.Tag.NomeServer = NomeServer
                                itemAttuale.Tag.NomeDataBase = NomeDataBase
                                itemAttuale.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                itemAttuale.Tag.VersioneDataBase = VersioneDataBase
                                itemAttuale.Tag.SIDQGFlag3 = SIDQGFlag3
                                itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                                itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG)
                            End If
                        End If
                    End If
                    .Close()
                End With
            Else
                'CREA IL NODO PER IL MESSAGGIO DI ACCESSO NEGATO SE NON E' STATO GIA' CREATO
                itemAttuale = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                itemAttuale.ForeColor = System.Drawing.Color.Red
                itemAttuale.Tag = New TipoNodo(TipoNodoAlberoStruttura.Accessi_Negati)
                ' Uses the QG flag forbidden icon, so a failure at this level looks different from
                ' a Flag2 failure.
                itemAttuale.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
                itemAttuale.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_QG_FLAG_VIETATO)
            End If
        Else
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MsgErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
        Finally
            ' The reader and connection are closed however the routine ends, but the tree is not
            ' wrapped in BeginUpdate here.
            If Not Ds1 Is Nothing Then Ds1.Close()
            Cnn1.Close()
        End Try
    End Sub

#End Region

End Class
