' Adds one year node under a structure-tree node, for the earliest year in which workstations of
' the exit room last moved. It reads server, database and organisation data from the parent's Tag.
' It then opens a SQL connection built by the stored-procedure helper and runs one parameterised
' query over Postazioni that calls dbo.FNWorkstationLastMove. If a child with the same year
' already exists it is reused; otherwise a new AssetYear node is created whose Tag copies the
' parent's connection data and fixes its location fields to the system and exit-room identifiers.
' A failed query yields a red access-denied node, while a failed connection shows a message box
' and adds nothing.
Imports System.Drawing
Imports System.Windows.Forms

Imports LanleRix.Struttura.FunzioniRentador

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region " RootNode "

    ''' <summary>
    ''' The parent's child collection is changed in place: a call adds at most one child and never
    ''' removes existing ones.
    ''' </summary>
    Private Sub CaricaAnniRoomUscitaPrimoValore(ByRef NodoPadre As TreeNode)
        Dim NodoNewkX As New TreeNode

        ' The parent's Tag is read late-bound, so it must expose NomeServer, NomeDataBase,
        ' ConfigurazioneLanleRix, VersioneDataBase and SIDOrganizzazione, or this throws at
        ' run time.
        Dim NomeServer As String = NodoPadre.Tag.NomeServer
        Dim NomeDataBase As String = NodoPadre.Tag.NomeDataBase
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        Dim VersioneDataBase As Version = NodoPadre.Tag.VersioneDataBase

        Dim Errore As Boolean
        Dim Messaggio As String
        ' Used here only to build the connection string, with the control's own timeout setting.
        Dim SP As New LanleRix.StoredProcedures.SP(Me.ConnectionTimeOut_internal)

        Dim SIDOrganizzazione As Guid = NodoPadre.Tag.SIDOrganizzazione

        Dim Connessione As New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        Dim ComandoDBase As SqlClient.SqlCommand
        Dim DBReader As SqlClient.SqlDataReader = Nothing

        ' A failed Open is recorded in Errore and Messaggio instead of being thrown, so control
        ' falls through to the message box at the end.
        Try
            Connessione.Open()
        Catch ex As Exception
            Errore = True
            Messaggio = ex.Message
        End Try

        If Not Errore Then

            Try
            Dim Comando As String

            ' The same function expression is used in select, group by and order by so the server
            ' can group and sort on the computed year; each returned row is one year.
            Comando = "select distinct year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
            Comando += " from Postazioni"
            Comando += " where SIDOrganizzazione = @SIDOrganizzazione"
            Comando += "   and SIDRoom = @SIDRoom"
            ' Workstations equal to the load or the unload identifier are left out, so their moves
            ' never produce a year.
            Comando += "   and SIDPostazione <> @SIDPostazioneCarico"
            Comando += "   and SIDPostazione <> @SIDPostazioneScarico"

            Comando += " group by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"
            Comando += " order by year(dbo.FNWorkstationLastMove(SIDOrganizzazione, SIDPostazione))"

            ComandoDBase = New SqlClient.SqlCommand(Comando, Connessione)
            ComandoDBase.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            ComandoDBase.Parameters.AddWithValue("@SIDRoom", GUID_ROOM_USCITA)
            ComandoDBase.Parameters.AddWithValue("@SIDPostazioneCarico", GUID_POSTAZIONE_CARICO)
            ComandoDBase.Parameters.AddWithValue("@SIDPostazioneScarico", GUID_POSTAZIONE_SCARICO_250)

            ' A failed query sets Errore, which sends control to the access-denied node below
            ' rather than to the message box.
            Try
                DBReader = ComandoDBase.ExecuteReader
            Catch ex As Exception
                Errore = True
                Messaggio = ex.Message
            End Try

            If Not Errore Then

                With DBReader

                    ' With no rows nothing is added and the existing children stay as they are.
                    If .HasRows Then

                        ' Only the first row is read, and the query sorts ascending, so this is
                        ' the earliest year: for rows 2019, 2021 and 2023 only 2019 is loaded.
                        .Read()
                        Dim Anno As Integer = .GetInt32(0)

                        Dim NodoCorrente As TreeNode = NodoPadre.FirstNode
                        Dim Esiste As Boolean = False

                        If NodoPadre.FirstNode Is Nothing Then
                            NodoNewkX = NodoPadre.Nodes.Add(Anno)
                            ' The key joins the organisation GUID, the letters AU and the year,
                            ' for example the GUID followed by AU2019, so the node can be found by
                            ' key in the parent's Nodes.
                            NodoNewkX.Name = SIDOrganizzazione.ToString & "AU" & Anno
                            NodoNewkX.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AssetYear)

                            ' Aggiunge al tag tutti i campi possibili, dopo dipende sul tipo 
                            ' di liv il tipo di liv potrebbe indicare quali sono i campi che
                            ' non sono nothing, inutile a mio avviso!!!!!!

                            NodoNewkX.Tag.NomeServer = NomeServer
                            NodoNewkX.Tag.NomeDataBase = NomeDataBase

                            NodoNewkX.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoNewkX.Tag.VersioneDataBase = VersioneDataBase

                            NodoNewkX.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoNewkX.Tag.SIDArea = GUID_SISTEMA
                            NodoNewkX.Tag.SIDSito = GUID_SISTEMA
                            NodoNewkX.Tag.SIDBuilding = GUID_SISTEMA
                            NodoNewkX.Tag.SIDPiano = GUID_SISTEMA
                            NodoNewkX.Tag.SIDRoom = GUID_ROOM_USCITA

                            NodoNewkX.Tag.AnnoScaricamento = Anno

                            ' IndexOfKey returns -1 when the key is not in the image list.
                            NodoNewkX.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                            NodoNewkX.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)
                        Else
                            ' The counter k is not used inside the loop; it only makes the loop
                            ' run once per child while NodoCorrente walks the siblings through
                            ' NextNode. Every child's Tag must expose AnnoScaricamento late-bound,
                            ' and the loop does not stop at a match, so if two children share the
                            ' year the last one is kept.
                            For k As Integer = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If NodoCorrente.Tag.AnnoScaricamento = Anno Then
                                    Esiste = True
                                    NodoNewkX = NodoCorrente
                                    ' A reused node only has its text refreshed; its Tag, name and
                                    ' icons stay as they were.
                                    NodoNewkX.Text = Anno
                                End If
                                NodoCorrente = NodoCorrente.NextNode
                            Next

                            If Not Esiste Then
                                NodoNewkX = NodoPadre.Nodes.Add(Anno)
                                NodoNewkX.Name = SIDOrganizzazione.ToString & "AU" & Anno
                                NodoNewkX.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.AssetYear)

                                ' Aggiunge al tag tutti i campi possibili, dopo dipende sul tipo 
                                ' di liv il tipo di liv potrebbe indicare quali sono i campi che
                                ' non sono nothing, inutile a mio avviso!!!!!!

                                NodoNewkX.Tag.NomeServer = NomeServer
                                NodoNewkX.Tag.NomeDataBase = NomeDataBase

                                NodoNewkX.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoNewkX.Tag.VersioneDataBase = VersioneDataBase

                                NodoNewkX.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoNewkX.Tag.SIDArea = GUID_SISTEMA
                                NodoNewkX.Tag.SIDSito = GUID_SISTEMA
                                NodoNewkX.Tag.SIDBuilding = GUID_SISTEMA
                                NodoNewkX.Tag.SIDPiano = GUID_SISTEMA
                                NodoNewkX.Tag.SIDRoom = GUID_ROOM_USCITA

                                NodoNewkX.Tag.AnnoScaricamento = Anno

                                NodoNewkX.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_CHIUSA)
                                NodoNewkX.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_APERTA)

                            End If
                        End If
                    End If
                    ' Frees the reader before the Finally, where calling Close again on it is
                    ' allowed.
                    .Close()
                End With
            Else
                ' Reached only when ExecuteReader failed. The exception text is dropped, and this
                ' node's Tag carries only its type, with no server or organisation data.
                NodoNewkX = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoNewkX.ForeColor = Color.Red
                NodoNewkX.Tag = New TipoNodo(TipoNodoAlberoStruttura.OggettoNegato)
                NodoNewkX.ImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)
                NodoNewkX.SelectedImageIndex = Me.Icone_internal.ImageListDinamica.Images.IndexOfKey(Me.Icone_internal.IMMAGINE_CARTELLA_VIETATA)

            End If

            Finally
            ' Runs on every exit from the Try, including exceptions thrown while building nodes,
            ' so the opened connection is closed in each case.
            If DBReader IsNot Nothing Then DBReader.Close()
            Connessione.Close()
            End Try

        Else

            ' Reached only when Open failed: the user sees the server's message and the tree is
            ' left unchanged.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & Messaggio, MsgBoxStyle.OkOnly, My.Resources.Attenzione)

        End If


    End Sub

#End Region

End Class
