' Fills a tree node with child nodes for the operators linked to one technician, organization and
' support group, read from SQL Server. Earlier access-denied placeholder children are removed
' first. If a progress bar is present, matching rows are counted to size it. The rows are then
' read in description order, and child nodes are added or renamed according to operator SID.
' Repainting is suspended and an hourglass event is raised at the start, and the Finally block
' closes the reader and connection, hides the progress bar, resumes repainting and restores the
' cursor.
Imports System.Windows.Forms
Imports System.Drawing

Imports LanleRix.Localizzazione.Traduzione


Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.Registry
Imports LanleRix.Utility
Imports LanleRix.Forms.Utility
Imports LanleRix.Struttura.Icone


Imports System.Data.SqlClient

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazione eventi"

#End Region

#Region "Proprietà"

#End Region

#Region " Gestione CaricamentoElementiStruttura per gruppo RUOLO "

#Region "TECNICI"

    ''' <summary>
    ''' NodoPadre.Tag is used late-bound and must carry the server name, database name,
    ''' configuration, database version and the three SIDs that filter the query. These values are
    ''' copied onto every operator child so that deeper levels can reach the same database.
    ''' </summary>
    Private Sub CaricaTecniciOperatori250(ByRef NodoPadre As TreeNode) 'CARICA ALBERO TECNICI

        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String
        Dim NomeDatabase As String

        Dim VersioneDataBase As System.Version
        Dim ConfigurazioneLanleRix As ConfigurazioneLanleRix

        ' c and d are reused for different jobs: as the bounds of the cleanup loop, then c as the
        ' progress row counter and d as the index of the matching loop.
        Dim c As Int64
        Dim d As Int64
        Dim NodoTrovato As Boolean
        Dim RamoEsistente As TreeNode

        Dim Vero As SqlConnection
        Dim Comando As SqlCommand
        Dim LettoreDati As SqlDataReader = Nothing

        Dim AccessoNega As Boolean = False
        Dim DescrizioneErroreConnessione As [String] = ""

        Dim SharedMethods As SP = New SP(ConnectionTimeOut_internal)

        Dim SQL As String

        Dim ConProgressBar As Boolean

        Dim SIDOperatore1 As Guid
        Dim SIDTecnico1 As Guid
        Dim SIDOrganizzazione1 As Guid
        Dim SIDGruppoSupporto1 As Guid
        Dim DescrizioneSupporto1 As [String]
        Dim CodiceReparto1 As [String]
        Dim NumeroRecord1 As Int64

        ' The node is flagged as opened before any query runs, so the flag stays True even when
        ' loading fails.
        NodoPadre.Tag.NodoAperto = True

        RaiseEvent MostraCursoreClessidra()

        ' Suspends tree repainting while nodes are removed and added; EndUpdate in the Finally
        ' block resumes it.
        Albero.BeginUpdate()

        NomeServer = NodoPadre.Tag.NomeServer
        NomeDatabase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        ' Only children typed ControlloAccessoOggettoNegato are removed. Operator nodes from an
        ' earlier load stay so they can be matched and renamed below, and repeated failures do not
        ' pile up placeholders.
        If Not NodoPadre.FirstNode Is Nothing Then
            RamoEsistente = NodoPadre.FirstNode
            ' The last index is fixed before the loop starts. With children at indices 0..3, d is
            ' 3 and four nodes are visited even if some are removed along the way.
            d = NodoPadre.LastNode.Index
            For c = NodoPadre.FirstNode.Index To d
                NodoFiglio = RamoEsistente
                ' The next sibling is taken before the current node may be removed, because a
                ' detached node no longer has a NextNode.
                If c <> d Then
                    RamoEsistente = RamoEsistente.NextNode
                End If
                If NodoFiglio.Tag.TipoNodo = TipoNodoAlberoStruttura.ControlloAccessoOggettoNegato Then
                    NodoFiglio.Remove()
                End If
            Next
        End If

        Vero = New SqlConnection(SharedMethods.StringaConnessione(NomeServer, NomeDatabase))
        Try
        ' A failure to open the connection is reported by the message box in the outer Else
        ' branch, not as a tree node.
        Try
            Vero.Open()
        Catch ex As Exception
            AccessoNega = True
            DescrizioneErroreConnessione = ex.Message
        End Try
        If Not AccessoNega Then
            ' Without a progress bar the counting query is skipped entirely.
            If Not ProgressBarCaricamentoDati_internal Is Nothing Then
                ConProgressBar = True
                ProgressBarCaricamentoDati_internal.Visible = True
                'procedo a calcolare il numero degli oggetti
                SQL = "Select count(*) as NumeroRecord"
                SQL = SQL & " from QueryRentadorTecniciComponenti"
                SQL = SQL & " inner join Organizzazioni"
                SQL = SQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQL = SQL & " inner join GruppiSupportoOperatori"
                SQL = SQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDOperatore = GruppiSupportoOperatori.SIDOperatore)"
                SQL = SQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"
                Comando = New SqlCommand(SQL, Vero)
                ' The SIDs are passed as their string form; SQL Server converts them when
                ' comparing with the uniqueidentifier columns.
                Comando.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch ex As Exception
                    AccessoNega = True
                    DescrizioneErroreConnessione = ex.Message
                End Try
                If Not AccessoNega Then
                    With LettoreDati
                        If .HasRows Then
                            .Read()
                            ' count(*) returns an SQL int, so GetInt32 reads it; the value is then
                            ' widened into the Int64 field.
                            NumeroRecord1 = .GetInt32(0)
                            ProgressBarCaricamentoDati_internal.Maximum = NumeroRecord1
                        Else
                            ProgressBarCaricamentoDati_internal.Maximum = 0
                        End If
                        ' The reader is closed here because the same connection is reused for the
                        ' next command, and a connection does not allow a second command while a
                        ' reader is open on it.
                        .Close()
                    End With
                Else
                    ' The red placeholder uses the same node type that the cleanup loop removes at
                    ' the start of the next load.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.ControlloAccessoOggettoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            Else
                ConProgressBar = False
                ' With no progress bar there is no counting query that could fail, so the load
                ' proceeds.
                AccessoNega = False
            End If
            If Not AccessoNega Then
                If ConProgressBar Then
                    ' c restarts at 0 and now counts rows read, to drive the progress bar.
                    c = 0
                    ProgressBarCaricamentoDati_internal.Value = c
                End If
                SQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
                SQL = SQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
                SQL = SQL & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
                SQL = SQL & "   QueryRentadorTecniciComponenti.SIDOperatore as SIDOperatore,"
                SQL = SQL & "   GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore,"
                ' suser_sname turns the stored Windows SID into a login name. If the SID does not
                ' resolve, the column comes back NULL and the read below falls back to a
                ' placeholder.
                SQL = SQL & "   suser_sname(GruppiSupportoOperatori.SIDOperatoreNT) as LoginOperatore"
                SQL = SQL & " from QueryRentadorTecniciComponenti"
                SQL = SQL & " inner join Organizzazioni"
                SQL = SQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
                SQL = SQL & " inner join GruppiSupportoOperatori"
                SQL = SQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDOperatore = GruppiSupportoOperatori.SIDOperatore)"
                SQL = SQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
                SQL = SQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"
                ' The ordering only affects the order in which new nodes are appended; existing
                ' nodes keep their position.
                SQL = SQL & " order by GruppiSupportoOperatori.DescrizioneOperatore"
                Comando = New SqlCommand(SQL, Vero)
                Comando.Parameters.AddWithValue("@SIDTecnico", NodoPadre.Tag.SIDTecnico.ToString)
                Comando.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
                Comando.Parameters.AddWithValue("@SIDGruppoSupporto", NodoPadre.Tag.SIDGruppoSupporto.ToString)
                Try
                    LettoreDati = Comando.ExecuteReader()
                Catch ex As Exception
                    AccessoNega = True
                    DescrizioneErroreConnessione = ex.Message
                End Try
                If Not AccessoNega Then
                    With LettoreDati
                        If .HasRows Then
                            Do Until .Read = False
                                If ConProgressBar Then
                                    c += 1
                                    ' Rows read can exceed the earlier count if data changed
                                    ' between the two queries. The guard keeps Value within
                                    ' Maximum, because a ProgressBar throws when Value is set
                                    ' above Maximum.
                                    If c <= ProgressBarCaricamentoDati_internal.Maximum Then
                                        ProgressBarCaricamentoDati_internal.Value = c
                                    End If
                                End If
                                SIDTecnico1 = .GetGuid(0)
                                SIDOrganizzazione1 = .GetGuid(1)
                                SIDGruppoSupporto1 = .GetGuid(2)
                                SIDOperatore1 = .GetGuid(3)
                                DescrizioneSupporto1 = Trim(.GetString(4))
                                ' GetString throws on a NULL login, and the catch substitutes
                                ' "---\---".
                                Try
                                    CodiceReparto1 = Trim(.GetString(5))
                                Catch ex As Exception
                                    CodiceReparto1 = "---\---"
                                End Try
                                DescrizioneSupporto1 = DescrizioneSupporto1 & " (" & CodiceReparto1 & ")"
                                ' Nodes for operators no longer returned by the query are neither
                                ' removed nor changed; this loop only adds new operators or
                                ' renames existing ones.
                                RamoEsistente = NodoPadre.FirstNode
                                NodoTrovato = False
                                ' When there are no children there is nothing to match, so the
                                ' operator is added directly.
                                If NodoPadre.FirstNode Is Nothing Then
                                    NodoFiglio = NodoPadre.Nodes.Add(DescrizioneSupporto1)
                                    NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                    NodoFiglio.Tag.NomeServer = NomeServer
                                    NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                    NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                    NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                    NodoFiglio.Tag.SIDTecnico = SIDTecnico1
                                    NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione1
                                    NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto1
                                    NodoFiglio.Tag.SIDOperatore = SIDOperatore1
                                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                Else
                                    ' The loop scans every existing child and compares
                                    ' SIDOperatore in string form. It does not stop at the first
                                    ' match, so each child with the same SID is renamed. Every
                                    ' remaining child is expected to carry SIDOperatore, since
                                    ' placeholders were removed earlier.
                                    For d = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                        If RamoEsistente.Tag.SIDOperatore.ToString = SIDOperatore1.ToString Then
                                            NodoTrovato = True
                                            NodoFiglio = RamoEsistente
                                            NodoFiglio.Text = DescrizioneSupporto1
                                        End If
                                        RamoEsistente = RamoEsistente.NextNode
                                    Next
                                    ' An unmatched operator is appended with the same Tag contents
                                    ' as in the empty-parent branch above.
                                    If Not NodoTrovato Then
                                        NodoFiglio = NodoPadre.Nodes.Add(DescrizioneSupporto1)
                                        NodoFiglio.Tag = New TipoNodo(TipoNodoAlberoStruttura.Operatore)
                                        NodoFiglio.Tag.NomeServer = NomeServer
                                        NodoFiglio.Tag.NomeDataBase = NomeDatabase
                                        NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                        NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                        NodoFiglio.Tag.SIDTecnico = SIDTecnico1
                                        NodoFiglio.Tag.SIDOrganizzazione = SIDOrganizzazione1
                                        NodoFiglio.Tag.SIDGruppoSupporto = SIDGruppoSupporto1
                                        NodoFiglio.Tag.SIDOperatore = SIDOperatore1
                                        NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                        NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE)
                                    End If
                                End If
                            Loop
                        End If
                        .Close()
                    End With
                Else
                    ' A failure of the load query leaves any existing operator nodes untouched and
                    ' adds one red placeholder after them.
                    NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                    NodoFiglio.ForeColor = Color.Red
                    NodoFiglio.Tag = New LanleRix.Forms.TipoNodo(TipoNodoAlberoStruttura.ControlloAccessoOggettoNegato)
                    NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                    NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_OPERATORE_VIETATO)
                End If
            End If
        Else
            ' The message box appears only when the connection could not be opened; query failures
            ' are shown in the tree instead.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & DescrizioneErroreConnessione, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If

        Finally
        ' The reader may already be closed by the normal path; it is closed again here so that an
        ' exception while reading rows still releases it.
        If Not LettoreDati Is Nothing Then
            LettoreDati.Close()
        End If
        ' Closing the connection here runs on every path, including when opening it failed.
        Vero.Close()

        If ConProgressBar Then
            ProgressBarCaricamentoDati_internal.Visible = False
        End If

        ' Pairs with BeginUpdate, so the tree repaints even after an exception inside the Try.
        Albero.EndUpdate()

        ' Pairs with the hourglass event raised at the start, restoring the normal cursor on every
        ' exit through the Try.
        RaiseEvent MostraCursoreDefault()
        End Try

    End Sub

#End Region

#End Region

End Class
