' Builds the support-group nodes under a tree node for an organization. Both routines read server,
' database and identifiers from the parent node's Tag and open a SqlConnection using the string
' from SP.StringaConnessione. They query GruppiSupporto and, for each group, either reuse the
' child whose Tag has the same SIDGruppoSupporto or add a new child. CaricaGruppiSupporto250 loads
' all groups except GUID_SISTEMA, drives an optional progress bar and loads operators under each
' group; CaricaGruppiSupporto350PrimoValore adds only the first group matching two type
' identifiers. A failed query adds a red access-denied node, while a failed connection shows a
' message box.
Imports System.Data
Imports System.Data.SqlClient
Imports LanleRix.Forms
Imports LanleRix.StoredProcedures
Imports LanleRix.ModuliComuni
Imports LanleRix.Registry
Imports LanleRix.IconeHardware
Imports LanleRix.ImageControls
Imports LanleRix.ModuliStampa
Imports LanleRix.DBM

Partial Public Class FormQueryRentadorNuovoComponente
    Inherits System.Windows.Forms.Form

#Region " Routine di creazione dei nodi necessari all'apertura dell'albero "
    ''' <summary>
    ''' NodoPadre's Tag is accessed late-bound and must expose NomeServer, NomeDataBase,
    ''' ConfigurazioneLanleRix and SIDOrganizzazione. The reference itself is never reassigned, so
    ''' only the node's children and Tag are changed.
    ''' </summary>
    Private Sub CaricaGruppiSupporto250(ByRef NodoPadre As TreeNode)
        '***************************************************************************
        'Procedura che si occupa di creare i gruppi supporto presenti in una 
        'organizzazione e di caricarne gli operatori.
        '***************************************************************************
        Dim Nodo As New TreeNode
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As Integer
        Dim ConteggioProgressivoBarra As Long
        Dim TrovatoNodo As Boolean
        Dim MyAddNode As TreeNode
        Dim ConnessioneDB As SqlConnection
        Dim MyCMD As SqlCommand
        Dim RDR As SqlDataReader
        Dim ErroreRilevato As Boolean
        Dim ErroreRilevatoAperturaRDR As Boolean
        Dim DescrizioneErrore As String
        Dim ComandoSQL As String = ""
        Dim SIDGruppoSupporto As Guid
        Dim DescrizioneGruppoSupporto As String
        Dim Conteggio As Long
        Dim BarraRiempita As Boolean
        ' The SP instance is used here only to build the connection string, with the form's
        ' connection timeout.
        Dim s As New SP(ConnectionTimeOut_internal)

        ' The flag is set before the connection is tried, so the node counts as opened even when
        ' loading then fails.
        NodoPadre.Tag.NodoAperto = True
        Albero.Cursor = Cursors.WaitCursor
        ' BeginUpdate is matched by EndUpdate in the Finally block, so the tree repaints once and
        ' the cursor is restored even if an exception escapes.
        Albero.BeginUpdate()
        Try

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix


        ConnessioneDB = New SqlConnection(s.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure is recorded rather than thrown; the Else branch at the bottom reports it
        ' with a message box and no node is added.
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreRilevato = True
            DescrizioneErrore = ex.Message
        End Try

        If ErroreRilevato = False Then
            'Pre caricamento dati nella barra di progressione
            If ProgressBarCaricamentoDati_internal IsNot Nothing Then
                BarraRiempita = True
                'La barra SI può utilizzare
                ProgressBarCaricamentoDati_internal.Visible = True
                ' The count covers every group of the organization, including the one equal to
                ' GUID_SISTEMA that the list query excludes. For example, 5 groups give Maximum 5
                ' while the loop reads 4 rows.
                ComandoSQL = "Select count(*) as NumeroRecord"
                ComandoSQL = ComandoSQL & " from GruppiSupporto"

                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"

                MyCMD = New SqlCommand(ComandoSQL, ConnessioneDB)
                ' The Guid is sent as its string form, and SQL Server converts it implicitly when
                ' comparing with the column.
                MyCMD.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Try
                    RDR = MyCMD.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoAperturaRDR = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreRilevatoAperturaRDR = False Then
                    With RDR
                        If .HasRows = True Then
                            .Read()
                            ' GetInt32 fits because COUNT(*) returns an int.
                            Conteggio = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = Conteggio
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        .Close()
                    End With
                Else
                    'ERRORE: Non ho i permessi sulle tabelle
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            Else
                'La barra NON si può utilizzare
                BarraRiempita = False
                ' The flag is set explicitly so the list query runs when there is no progress bar.
                ErroreRilevatoAperturaRDR = False
            End If

            If ErroreRilevatoAperturaRDR = False Then
                If BarraRiempita = True Then
                    ' The bar restarts from zero before rows are read, since an earlier load may
                    ' have left a higher value.
                    ConteggioProgressivoBarra = 0
                    ProgressBarCaricamentoDati_internal.Value = ConteggioProgressivoBarra
                End If
                ComandoSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
                ComandoSQL = ComandoSQL & " from GruppiSupporto"

                ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
                ' The group identified by GUID_SISTEMA is left out of this list.
                ComandoSQL = ComandoSQL & "   and SIDGruppoSupporto <> @SIDGruppoSistema"


                ' Sorting by description means new children are appended in alphabetical order,
                ' while children already present keep their positions.
                ComandoSQL = ComandoSQL & " order by DescrizioneGruppoSupporto"
                MyCMD = New SqlCommand(ComandoSQL, ConnessioneDB)
                MyCMD.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                MyCMD.Parameters.AddWithValue("@SIDGruppoSistema", GUID_SISTEMA.ToString)
                Try
                    RDR = MyCMD.ExecuteReader()
                Catch ex As Exception
                    ErroreRilevatoAperturaRDR = True
                    DescrizioneErrore = ex.Message
                End Try
                If ErroreRilevatoAperturaRDR = False Then
                    With RDR
                        If .HasRows = True Then
                            Do While .Read
                                'Riempimento della Barra di Attesa
                                If BarraRiempita = True Then
                                    ConteggioProgressivoBarra = ConteggioProgressivoBarra + 1
                                    ' The guard keeps Value within Maximum, since a ProgressBar
                                    ' throws ArgumentOutOfRangeException for a value above it.
                                    If ConteggioProgressivoBarra <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = ConteggioProgressivoBarra
                                    End If
                                End If
                                'Fine Riempimento della Barra di Attesa
                                SIDGruppoSupporto = .GetGuid(0)
                                ' Trim strips padding from the description, for example from a
                                ' fixed-length character column.
                                DescrizioneGruppoSupporto = Trim(.GetString(1))

                                ' Existing children are searched by group identifier, so reopening
                                ' the parent refreshes names instead of adding duplicates and
                                ' keeps any expanded subtrees.
                                MyAddNode = NodoPadre.FirstNode
                                TrovatoNodo = False
                                If NodoPadre.FirstNode Is Nothing Then
                                    Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                    ' The new node's Tag copies server, database, organization and
                                    ' group, so later loads from this node need nothing from its
                                    ' parent.
                                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo)
                                    Nodo.Tag.NomeServer = NomeServer
                                    Nodo.Tag.NomeDataBase = NomeDataBase
                                    Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                    Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Else
                                    ' The index range only sets how many steps are taken, one per
                                    ' child; MyAddNode walks the siblings with NextNode. With
                                    ' children at indices 0 to 2 there are three steps. The loop
                                    ' does not stop at a match, so if several children matched,
                                    ' the last one would become Nodo.
                                    For Conteggio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        ' The identifiers are compared through their string forms,
                                        ' so each existing child's Tag must expose
                                        ' SIDGruppoSupporto.
                                        If MyAddNode.Tag.SIDGruppoSupporto.ToString = SIDGruppoSupporto.ToString Then
                                            TrovatoNodo = True
                                            Nodo = MyAddNode
                                            'Aggiornamento della descrizione PER NON PERDERE l'eventuale espansione dei seguenti nodi figli
                                            Nodo.Text = DescrizioneGruppoSupporto
                                        End If
                                        MyAddNode = MyAddNode.NextNode
                                    Next
                                    If TrovatoNodo = False Then
                                        Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                        Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo)
                                        Nodo.Tag.NomeServer = NomeServer
                                        Nodo.Tag.NomeDataBase = NomeDataBase
                                        Nodo.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                        Nodo.Tag.SIDGruppoSupporto = SIDGruppoSupporto
                                        Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                        Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                    End If
                                End If
                                ' Operators are loaded for both reused and newly added group
                                ' nodes.
                                CaricaOperatori250PrimoValore(Nodo)
                            Loop
                        End If
                        ' The reader is closed here, inside the With block, before the Finally
                        ' block closes the connection.
                        .Close()
                    End With
                Else
                    'ERRORE: Non ho i permessi sulle tabelle
                    Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    Nodo.ForeColor = Color.Red
                    Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)
                    Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                    Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                End If
            End If

        Else
            ' The reported text combines the localized prefix with the exception message saved
            ' when the connection failed to open.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, , My.Resources.Attenzione)
        End If

        Finally
        ' ConnessioneDB is assigned before Open, so it is Nothing only if building the connection
        ' or its string threw.
        If ConnessioneDB IsNot Nothing Then ConnessioneDB.Close()
        ' The bar is hidden only when this call made it visible.
        If BarraRiempita = True Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' This ends the update batch started at the top and restores the default cursor.
        Albero.EndUpdate()
        Albero.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the 250 routine, this one sets no wait cursor, progress bar or NodoAperto flag and
    ''' loads no operators. It also keeps the GUID_SISTEMA group. NodoPadre's Tag must also expose
    ''' SIDTipoGruppoSupporto1 and SIDTipoGruppoSupporto2.
    ''' </summary>
    Private Sub CaricaGruppiSupporto350PrimoValore(ByRef NodoPadre As TreeNode)
        '***************************************************************
        'Cerco il PrimoValore
        '   Solo 1 GruppoSupporto
        '***************************************************************
        Dim Nodo As New TreeNode
        Dim ConnessioneDB As SqlConnection
        Dim MyCMD As SqlCommand
        Dim RDR As SqlDataReader
        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ErroreRilevato As Boolean = False
        Dim DescrizioneErrore As String = ""
        Dim ComandoSQL As String = ""
        Dim Conteggio As Integer
        Dim TrovatoNodo As Boolean
        Dim MyAddNode As TreeNode
        ' These GUID_NULLO defaults are overwritten from the parent's Tag before use.
        Dim Organizzazione As Guid = GUID_NULLO
        Dim TipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim TipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim GruppoSupporto As Guid = GUID_NULLO
        Dim DescrizioneGruppoSupporto As String = ""

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        Organizzazione = NodoPadre.Tag.SIDOrganizzazione
        TipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        TipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2

        Dim s As New SP(ConnectionTimeOut_internal)
        ConnessioneDB = New SqlConnection(s.StringaConnessione(NomeServer, NomeDataBase))
        Try
            ConnessioneDB.Open()
        Catch ex As Exception
            ErroreRilevato = True
            DescrizioneErrore = ex.Message
        End Try
        If ErroreRilevato = False Then
            ' The Try/Finally covers only the query work, so the connection is closed only on the
            ' path where it opened.
            Try
            ComandoSQL = "Select SIDGruppoSupporto, DescrizioneGruppoSupporto"
            ComandoSQL = ComandoSQL & " from GruppiSupporto"
            ComandoSQL = ComandoSQL & " where SIDOrganizzazione = @SIDOrganizzazione"
            ComandoSQL = ComandoSQL & "   and SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            ComandoSQL = ComandoSQL & "   and SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            ' Because of the ordering, the "first value" is the group whose description sorts
            ' first.
            ComandoSQL = ComandoSQL & "   order by DescrizioneGruppoSupporto"
            MyCMD = New SqlCommand(ComandoSQL, ConnessioneDB)
            MyCMD.Parameters.AddWithValue("@SIDOrganizzazione", Organizzazione.ToString)
            MyCMD.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", TipoGruppoSupporto1.ToString)
            MyCMD.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", TipoGruppoSupporto2.ToString)
            Try
                RDR = MyCMD.ExecuteReader()
            Catch ex As Exception
                ErroreRilevato = True
                DescrizioneErrore = ex.Message
            End Try

            ' If no row matches, nothing is added and no message is shown.
            If ErroreRilevato = False Then
                With RDR
                    If .HasRows = True Then
                        '***************************************************************
                        'Nuova regola
                        'Cerco il PrimoValore
                        '***************************************************************
                        .Read()
                        GruppoSupporto = .GetGuid(0)

                        ' The system group gets the localized Predefinito text as a suffix, shown
                        ' as the trimmed name followed by that text in parentheses.
                        If GruppoSupporto = GUID_SISTEMA Then
                            DescrizioneGruppoSupporto = Trim(.GetString(1)) & " (" & My.Resources.Predefinito & ")"
                        Else
                            DescrizioneGruppoSupporto = Trim(.GetString(1))
                        End If
                        MyAddNode = NodoPadre.FirstNode
                        TrovatoNodo = False
                        If NodoPadre.FirstNode Is Nothing Then
                            Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                            Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo)
                            Nodo.Tag.NomeServer = NomeServer
                            Nodo.Tag.NomeDataBase = NomeDataBase
                            Nodo.Tag.SIDOrganizzazione = Organizzazione
                            Nodo.Tag.SIDTipoGruppoSupporto1 = TipoGruppoSupporto1
                            Nodo.Tag.SIDTipoGruppoSupporto2 = TipoGruppoSupporto2
                            Nodo.Tag.SIDGruppoSupporto = GruppoSupporto
                            Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                        Else
                            For Conteggio = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                ' Here the identifiers are compared as Guid values after CType,
                                ' not as strings as in the 250 routine.
                                If CType(MyAddNode.Tag.SIDGruppoSupporto, Guid) = GruppoSupporto Then
                                    TrovatoNodo = True
                                    Nodo = MyAddNode
                                    'Aggiornamento della descrizione PER NON PERDERE l'eventuale espansione dei seguenti nodi figli
                                    Nodo.Text = DescrizioneGruppoSupporto
                                End If
                                ' Each step moves to the next sibling, and every child is visited
                                ' even after a match.
                                MyAddNode = MyAddNode.NextNode
                            Next
                            If TrovatoNodo = False Then
                                Nodo = NodoPadre.Nodes.Add(DescrizioneGruppoSupporto)
                                Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.GruppoSupportoSistemaOperativo)
                                Nodo.Tag.NomeServer = NomeServer
                                Nodo.Tag.NomeDataBase = NomeDataBase
                                Nodo.Tag.SIDOrganizzazione = Organizzazione
                                Nodo.Tag.SIDTipoGruppoSupporto1 = TipoGruppoSupporto1
                                Nodo.Tag.SIDTipoGruppoSupporto2 = TipoGruppoSupporto2
                                Nodo.Tag.SIDGruppoSupporto = GruppoSupporto
                                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO)
                            End If
                        End If
                    End If
                End With
            Else
                'ERRORE: Non ho i permessi sulle tabelle
                Nodo = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                Nodo.ForeColor = Color.Red
                Nodo.Tag = New TipoNodo(StoredProcedures.TipoNodoAlberoStruttura.Vietato)
                Nodo.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
                Nodo.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_GRUPPOSUPPORTO_VIETATO)
            End If
            Finally
            ' The connection is closed in the Finally block whether the query succeeded or failed.
            ConnessioneDB.Close()
            End Try
        Else
            ' This path is reached only when Open failed, so the message carries that exception's
            ' text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErrore, , My.Resources.Attenzione)
        End If
    End Sub
#End Region

End Class
