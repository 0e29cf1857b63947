' Adds or updates one operator child under a support-group node of a structure tree, using a
' database query. The method reads the server, database and group keys from the parent node's Tag
' and opens a connection. It then reads the first operator row of the matching group and either
' renames the existing child that has the same NT SID or adds a new child carrying the parent's
' context. A query failure becomes a red access-denied child, and a failed connection becomes a
' message box.
Imports System.Windows.Forms
Imports System.Linq
Imports System.Xml.Linq
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Environment
Imports System.Data.SqlClient

Imports LanleRix.Registry
Imports LanleRix.ModuliComuni.FunzioniRentador
Imports LanleRix.StoredProcedures
Imports LanleRix.ImageControls
Imports LanleRix.IconeHardware
Imports LanleRix.ModuliComuni.GestioneErrori
Imports LanleRix.ModuliStampa
Imports LanleRix.ModuliStampa.GestioneStampa

Imports BrariDex.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' NodoPadre must carry a Tag exposing the connection fields and the five group keys. Tag is
    ''' typed Object, so each of those accesses is resolved at run time.
    ''' </summary>
    Private Sub CaricaTecniciOperatori350PrimoValore(ByRef NodoPadre As TreeNode)

        Dim NodoTemp As New TreeNode

        Dim NomeServer As String
        Dim NomeDataBase As String
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim Indice As Integer

        Dim Trovato As Boolean
        Dim NodoTecnico As TreeNode
        Dim SQLConnection As SqlClient.SqlConnection
        Dim Comando As System.Data.SqlClient.SqlCommand
        Dim DataReader As System.Data.SqlClient.SqlDataReader = Nothing
        Dim Errore As Boolean = False
        Dim MessaggioErrore As String = ""
        Dim StringaSQL As String

        ' These start as GUID_NULLO but are overwritten from the parent's Tag before the query
        ' runs.
        Dim SIDTecnico As Guid = GUID_NULLO
        Dim SIDOrganizzazione As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto1 As Guid = GUID_NULLO
        Dim SIDTipoGruppoSupporto2 As Guid = GUID_NULLO
        Dim SIDGruppoSupporto As Guid = GUID_NULLO

        Dim SIDOperatoreNT As Byte()
        Dim DescrizioneOperatore As String = ""
        Dim LoginOperatore As String = ""

        ' The stored-procedure helper is used here only to build the connection string, with the
        ' control's configured timeout.
        Dim SP As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)

        ' The parent's Tag supplies both where to connect and which group to look up; every new
        ' child copies these same values.
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase
        SIDTecnico = NodoPadre.Tag.SIDTecnico
        SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
        SIDTipoGruppoSupporto1 = NodoPadre.Tag.SIDTipoGruppoSupporto1
        SIDTipoGruppoSupporto2 = NodoPadre.Tag.SIDTipoGruppoSupporto2
        SIDGruppoSupporto = NodoPadre.Tag.SIDGruppoSupporto

        ' The connection is created before the Try so that the Finally further down can close it.
        SQLConnection = New SqlClient.SqlConnection(SP.StringaConnessione(NomeServer, NomeDataBase))

        'Apre la connessione al server
        Try
            ' An open failure is only recorded here; the Else branch at the end reports it, and no
            ' node is added in that case.
            SQLConnection.Open()
        Catch ex As Exception
            Errore = True
            MessaggioErrore = ex.Message
        End Try

        If Not Errore Then
            ' The Finally of this Try closes the connection on every path once it has opened,
            ' including when reading a row throws.
            Try

            'Ricerca i componenti del gruppo e fa puntare gli indici agli elementi trovati
            StringaSQL = "Select QueryRentadorTecniciComponenti.SIDTecnico as SIDTecnico,"
            StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDOrganizzazione as SIDOrganizzazione,"
            StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDGruppoSupporto as SIDGruppoSupporto,"
            StringaSQL = StringaSQL & "   QueryRentadorTecniciComponenti.SIDOperatoreNT as SIDOperatoreNT,"
            StringaSQL = StringaSQL & "   GruppiSupportoOperatori.DescrizioneOperatore as DescrizioneOperatore,"
            ' suser_sname turns the stored binary SID into a login name and can return NULL when
            ' the SID cannot be resolved, which the fallback further down handles.
            StringaSQL = StringaSQL & "   suser_sname(GruppiSupportoOperatori.SIDOperatoreNT) as LoginOperatore"
            StringaSQL = StringaSQL & " from QueryRentadorTecniciComponenti"
            StringaSQL = StringaSQL & " inner join Organizzazioni"
            StringaSQL = StringaSQL & "   on QueryRentadorTecniciComponenti.SIDOrganizzazione = Organizzazioni.SIDOrganizzazione"
            StringaSQL = StringaSQL & " inner join GruppiSupportoOperatori"
            ' The join matches on all four group keys plus the operator SID, so only operators
            ' listed in this exact support group are returned.
            StringaSQL = StringaSQL & "   on (QueryRentadorTecniciComponenti.SIDOrganizzazione = GruppiSupportoOperatori.SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = GruppiSupportoOperatori.SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = GruppiSupportoOperatori.SIDTipoGruppoSupporto2"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = GruppiSupportoOperatori.SIDGruppoSupporto"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDOperatoreNT = GruppiSupportoOperatori.SIDOperatoreNT)"
            ' All five filters are bound as parameters below, so no key value is placed in the SQL
            ' text.
            StringaSQL = StringaSQL & " where QueryRentadorTecniciComponenti.SIDTecnico = @SIDTecnico"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDOrganizzazione = @SIDOrganizzazione"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto1 = @SIDTipoGruppoSupporto1"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDTipoGruppoSupporto2 = @SIDTipoGruppoSupporto2"
            StringaSQL = StringaSQL & "   and QueryRentadorTecniciComponenti.SIDGruppoSupporto = @SIDGruppoSupporto"
            ' Only the first row is read further down, so this ordering decides which operator is
            ' shown: the one whose description sorts first.
            StringaSQL = StringaSQL & " order by GruppiSupportoOperatori.DescrizioneOperatore"

            Comando = New SqlClient.SqlCommand(StringaSQL, SQLConnection)
            ' AddWithValue infers uniqueidentifier from the Guid values.
            Comando.Parameters.AddWithValue("@SIDTecnico", SIDTecnico)
            Comando.Parameters.AddWithValue("@SIDOrganizzazione", SIDOrganizzazione)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto1", SIDTipoGruppoSupporto1)
            Comando.Parameters.AddWithValue("@SIDTipoGruppoSupporto2", SIDTipoGruppoSupporto2)
            Comando.Parameters.AddWithValue("@SIDGruppoSupporto", SIDGruppoSupporto)

            Try
                ' A failure here is treated as a denied query and produces the red node in the
                ' Else branch, not a message box.
                DataReader = Comando.ExecuteReader()
            Catch ex As Exception
                Errore = True
                MessaggioErrore = ex.Message
            End Try

            If Not Errore Then
                With DataReader
                    ' With no rows, the tree is left unchanged and the reader is simply closed.
                    If .HasRows Then
                        ' One Read only: any further operators in the group are ignored.
                        .Read()

                        ' The WHERE filter makes these three equal to the values already taken
                        ' from the parent. SIDTipoGruppoSupporto1 and 2 are not selected, so they
                        ' keep the parent's values.
                        SIDTecnico = .GetGuid(0)
                        SIDOrganizzazione = .GetGuid(1)
                        SIDGruppoSupporto = .GetGuid(2)

                        ' The NT SID arrives as varbinary and is kept as a byte array for the
                        ' string conversion used as the match key.
                        SIDOperatoreNT = CType(.GetValue(3), Byte())

                        DescrizioneOperatore = Trim(.GetString(4))

                        ' GetString throws when the login is NULL, and the placeholder below then
                        ' takes its place.
                        Try
                            LoginOperatore = Trim(.GetString(5))
                        Catch ex As Exception
                            LoginOperatore = "---\---"
                        End Try

                        ' For example, a description "Desk" with an unresolved login becomes "Desk
                        ' (---\---)".
                        DescrizioneOperatore = DescrizioneOperatore & " (" & LoginOperatore & ")"

                        NodoTecnico = NodoPadre.FirstNode

                        Trovato = False

                        If NodoPadre.FirstNode Is Nothing Then

                            ' With no children, no search is needed, and the operator is added
                            ' directly as the first child.
                            NodoTemp = NodoPadre.Nodes.Add(DescrizioneOperatore)

                            'Specifica le proprietà del nuovo nodo
                            NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.Componente)

                            ' The child keeps the parent's server, database and group keys in its
                            ' own Tag, so it carries the same context as its parent.
                            NodoTemp.Tag.NomeServer = NomeServer
                            NodoTemp.Tag.NomeDataBase = NomeDataBase
                            NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoTemp.Tag.VersioneDataBase = VersioneDataBase

                            NodoTemp.Tag.SIDTecnico = SIDTecnico
                            NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                            NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                            NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                            NodoTemp.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                            ' This string form of the SID is what the search loop compares against
                            ' to find this node again.
                            NodoTemp.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT)

                            'Attribuisce l'immagine al nodo
                            With Icone_internal
                                ' The same operator image is used for the normal and the selected
                                ' state.
                                NodoTemp.ImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE)
                                NodoTemp.SelectedImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE)
                            End With
                        Else
                            'Effettua la ricerca dell'operatore all'interno dell'albero
                            For Indice = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index

                                ' The loop does not stop at a match, so every child with this SID
                                ' gets the new text, and the last match becomes NodoTemp.
                                If NodoTecnico.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT) Then
                                    Trovato = True
                                    NodoTemp = NodoTecnico
                                    NodoTemp.Text = DescrizioneOperatore
                                End If

                                ' The loop counter is not used for indexing; the walk follows
                                ' NextNode, one step for each child from the first to the last.
                                NodoTecnico = NodoTecnico.NextNode
                            Next

                            ' Only when no child has this SID is a new node added, so repeated
                            ' calls refresh the text instead of adding duplicates.
                            If Not Trovato Then

                                ' The new node is set up exactly like the one in the empty-parent
                                ' branch above.
                                NodoTemp = NodoPadre.Nodes.Add(DescrizioneOperatore)

                                'Specifica le proprietà del nuovo nodo
                                NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.Componente)

                                NodoTemp.Tag.NomeServer = NomeServer
                                NodoTemp.Tag.NomeDataBase = NomeDataBase
                                NodoTemp.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoTemp.Tag.VersioneDataBase = VersioneDataBase

                                NodoTemp.Tag.SIDTecnico = SIDTecnico
                                NodoTemp.Tag.SIDOrganizzazione = SIDOrganizzazione
                                NodoTemp.Tag.SIDTipoGruppoSupporto1 = SIDTipoGruppoSupporto1
                                NodoTemp.Tag.SIDTipoGruppoSupporto2 = SIDTipoGruppoSupporto2
                                NodoTemp.Tag.SIDGruppoSupporto = SIDGruppoSupporto

                                NodoTemp.Tag.StringaSIDOperatoreNT = BinaryToSQLString(SIDOperatoreNT)

                                'Attribuisce l'immagine al nodo
                                With Icone_internal
                                    NodoTemp.ImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE)
                                    NodoTemp.SelectedImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE)
                                End With
                            End If
                        End If
                    End If

                    ' The reader is closed here, before the Finally closes the connection.
                    .Close()
                End With
            Else
                'Messaggio di accesso negato
                NodoTemp = NodoPadre.Nodes.Add(My.Resources.Resources.ACCESSO_NEGATO)
                ' The failure node gets a NonDefinito type and no connection data, so it carries
                ' no context for further use.
                NodoTemp.ForeColor = Color.Red
                NodoTemp.Tag = New TipoNodo(TipoNodoAlberoStruttura.NonDefinito)

                'Attribuisce l'icona di accesso al DBMS negato
                With Icone_internal
                    ' The forbidden-operator image marks the failed lookup.
                    NodoTemp.ImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE_VIETATO)
                    NodoTemp.SelectedImageIndex = .ImageListDinamica.Images.IndexOfKey(.IMMAGINE_OPERATORE_VIETATO)
                End With

            End If

            Finally
            ' Runs after either the success branch or the access-denied branch.
            SQLConnection.Close()
            End Try
        Else
            ' Reached only when opening the connection failed, and the message includes the
            ' server's own error text.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & MessaggioErrore, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

End Class
