' Loads the first workstation assigned to one technical role in a structure tree and shows it as a
' child of that role's node. The parent node's Tag supplies the server, database, configuration,
' version and the organisation, service group, enterprise service and technical-role SIDs. These
' SIDs filter a join of the role-workstation table with Postazioni, and the same values are copied
' into the child's Tag. A child whose SIDPostazione already matches is refreshed in place rather
' than added again. A failed connection shows a message box, while a failed query adds a red
' access-denied node instead.
Imports System
Imports System.Convert
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports LanleRix.Registry
Imports Microsoft.Win32
Imports LANLERIX.ImageControls
Imports BrariDex.MetodiRemoti
Imports DormeNix.RemoteMethods
Imports LanleRixCon.MetodiRemoti

Partial Public Class Asset
    Inherits System.Windows.Forms.UserControl

#Region "Variabili Private"
    
#End Region

#Region "Proprietà Private"

#End Region

#Region "Funzioni Private"
    ''' <summary>
    ''' NodoPadre's Tag is accessed late-bound, so each member read or written below is resolved
    ''' only at run time and must exist on the object stored there. The node itself is never
    ''' reassigned; only its child collection and its children change.
    ''' </summary>
    Private Sub CaricaPostazioniDentroRuoliTecniciPrimoValore( _
                                ByRef NodoPadre As TreeNode)

        ' This starts as a detached node and is replaced by whichever child is added or found;
        ' when the query returns no rows it is simply discarded.
        Dim NodoFiglio As New TreeNode
        Dim NomeServer As String = ""
        Dim NomeDataBase As String = ""
        Dim i As Integer
        Dim SIDNodoPadre As Guid
        Dim SIDNodo As Guid
        Dim TestoNodoFiglio As String
        Dim TipoPostazione As Guid
        Dim ConfigurazioneLanleRix As LanleRix.StoredProcedures.ConfigurazioneLanleRix
        Dim VersioneDataBase As System.Version
        Dim NodoTemp As TreeNode
        Dim NodoTrovato As Boolean
        Dim strOriginalCommand As String
        ' Here the SP instance is used only to build the connection string from the server and
        ' database names.
        Dim SPInstance As New LanleRix.StoredProcedures.SP(ConnectionTimeOut_internal)
        Dim objDbConnection As SqlConnection
        Dim objDbCommand As SqlCommand
        Dim objReader As SqlDataReader
        Dim RispostaDB As String = ""
        Dim FlagErrore As Boolean
        Dim IndiceCodiceIcona As Integer

        '-------------------------------------------------------------------
        NomeServer = NodoPadre.Tag.NomeServer
        NomeDataBase = NodoPadre.Tag.NomeDataBase
        ConfigurazioneLanleRix = NodoPadre.Tag.ConfigurazioneLanleRix
        VersioneDataBase = NodoPadre.Tag.VersioneDataBase

        'Apre una connessione specifica
        objDbConnection = _
            New SqlConnection(SPInstance.StringaConnessione(NomeServer, NomeDataBase))
        ' An open failure is not rethrown: it is recorded in FlagErrore and RispostaDB and
        ' reported by the message box at the end, and no node is added.
        Try
            'Apro il database remoto
            objDbConnection.Open()
        Catch ex As Exception
            FlagErrore = True
            RispostaDB = ex.Message
        End Try

        If FlagErrore = False Then
            ' The outer Finally closes the connection on every path after a successful Open. This
            ' includes exceptions raised while building nodes, which are not caught here and
            ' propagate to the caller.
            Try
            'Organizzo la query da inviare al server
            strOriginalCommand = _
                    "select Postazioni.SIDOrganizzazione, Postazioni.SIDPostazione," & _
                    "   Postazioni.SIDTipoPostazione, Postazioni.DescrizionePostazione" & _
                    " from SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni" & _
                    " inner join Postazioni" & _
                    "   on SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = Postazioni.SIDOrganizzazione" & _
                    "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDPostazione = Postazioni.SIDPostazione" & _
                    " where SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDOrganizzazione = @SIDOrganizzazione" & _
                    "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDGruppoDiServizi = @SIDGruppoDiServizi" & _
                    "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDServizioEnterprise = @SIDServizioEnterprise" & _
                    "   and SEGruppiDiServiziServiziEnterpriseRuoliTecniciPostazioni.SIDRuoloTecnico = @SIDRuoloTecnico" & _
                    " order by Postazioni.DescrizionePostazione"

            'Creo il comando da inviare al database
            objDbCommand = New SqlCommand(strOriginalCommand, objDbConnection)
            ' Each SID is sent as its string form, so the parameters are text and the comparison
            ' with the stored identifiers is left to the server.
            objDbCommand.Parameters.AddWithValue("@SIDOrganizzazione", NodoPadre.Tag.SIDOrganizzazione.ToString)
            objDbCommand.Parameters.AddWithValue("@SIDGruppoDiServizi", NodoPadre.Tag.SIDGruppoDiServizi.ToString)
            objDbCommand.Parameters.AddWithValue("@SIDServizioEnterprise", NodoPadre.Tag.SIDServizioEnterprise.ToString)
            objDbCommand.Parameters.AddWithValue("@SIDRuoloTecnico", NodoPadre.Tag.SIDRuoloTecnico.ToString)
            'Lancio il comando sul database
            Try
                ' A failure here is treated as a lack of access: instead of a message box, the
                ' branch below adds a red ACCESSO_NEGATO node under the parent.
                objReader = objDbCommand.ExecuteReader()
            Catch exc As Exception
                FlagErrore = True
                RispostaDB = exc.Message
            End Try

            'Carico il risultato
            If FlagErrore = False Then
                With objReader
                    Try
                    ' Only one row is read, so given the ORDER BY on DescrizionePostazione the
                    ' child shown is the workstation whose description sorts first and the other
                    ' rows are ignored. With no rows the parent's children are left as they were.
                    If .HasRows Then

                        .Read()

                        SIDNodoPadre = .GetGuid(0)
                        SIDNodo = .GetGuid(1)
                        TipoPostazione = .GetGuid(2)
                        TestoNodoFiglio = Trim(.GetString(3))
                        'Definisco il codice dell'icona corretta
                        IndiceCodiceIcona = Icone_internal.CodiceIconaDinamicaPerSIDTipoPostazione(NomeServer, NomeDataBase, SIDNodoPadre, TipoPostazione)

                        NodoTemp = NodoPadre.FirstNode
                        'Cerco se esiste già questo nodo
                        NodoTrovato = False
                        ' With no children there is nothing to match, so the node is created
                        ' directly; this block matches the one used further down when the search
                        ' finds no match.
                        If NodoPadre.FirstNode Is Nothing Then
                            NodoFiglio = NodoPadre.Nodes.Add(TestoNodoFiglio)
                            ' The new Tag copies the connection data, all four parent SIDs and the
                            ' node's own workstation and type SIDs, so the child carries
                            ' everything needed to query from it without going back to the parent.
                            NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.PostazioneGruppoDiServiziRuoloTecnico)
                            'Scrivo le impostazioni del nodo modello
                            NodoFiglio.Tag.NomeServer = NomeServer
                            NodoFiglio.Tag.NomeDataBase = NomeDataBase
                            NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                            NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                            'Scrivo le impostazioni del nodo padre
                            NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                            NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                            NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                            NodoFiglio.Tag.SIDRuoloTecnico = NodoPadre.Tag.SIDRuoloTecnico
                            'Scrivo il SID del nodo attuale
                            NodoFiglio.Tag.SIDPostazione = SIDNodo
                            'Scrivo il SID del tipo postazione
                            NodoFiglio.Tag.SIDTipoPostazione = TipoPostazione

                            NodoFiglio.ImageIndex = IndiceCodiceIcona
                            NodoFiglio.SelectedImageIndex = IndiceCodiceIcona

                        Else

                            ' FirstNode.Index is 0, so the loop runs once per child while NodoTemp
                            ' walks the siblings through NextNode; with three children it visits
                            ' 0, 1 and 2 and ends with NodoTemp set to Nothing. Every child's Tag
                            ' must expose SIDPostazione convertible to a Guid. The loop does not
                            ' stop at a match, so every child with that SID is updated and
                            ' NodoFiglio ends on the last one.
                            For i = NodoPadre.FirstNode.Index To NodoPadre.LastNode.Index
                                If CType(NodoTemp.Tag.SIDPostazione, Guid) = SIDNodo Then
                                    'Ho trovato il nodo doppio
                                    NodoTrovato = True
                                    'Aggiorno il testo del nodo trovato
                                    NodoFiglio = NodoTemp
                                    ' Only the text, the type SID and the icon are refreshed; the
                                    ' connection data and parent SIDs already on the Tag are kept.
                                    NodoFiglio.Text = TestoNodoFiglio
                                    'Scrivo il SID del tipo postazione
                                    NodoFiglio.Tag.SIDTipoPostazione = TipoPostazione
                                    'Scrivo il SID del nodo attuale
                                    NodoFiglio.Tag.SIDPostazione = SIDNodo

                                    NodoFiglio.ImageIndex = IndiceCodiceIcona
                                    NodoFiglio.SelectedImageIndex = IndiceCodiceIcona

                                End If
                                NodoTemp = NodoTemp.NextNode
                            Next i

                            ' When no sibling matched, the node is added with the same Tag layout
                            ' as in the empty-parent case.
                            If NodoTrovato = False Then
                                NodoFiglio = NodoPadre.Nodes.Add(TestoNodoFiglio)
                                NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.PostazioneGruppoDiServiziRuoloTecnico)
                                'Scrivo le impostazioni del nodo modello
                                NodoFiglio.Tag.NomeServer = NomeServer
                                NodoFiglio.Tag.NomeDataBase = NomeDataBase
                                NodoFiglio.Tag.ConfigurazioneLanleRix = ConfigurazioneLanleRix
                                NodoFiglio.Tag.VersioneDataBase = VersioneDataBase
                                'Scrivo le impostazioni del nodo padre
                                NodoFiglio.Tag.SIDOrganizzazione = NodoPadre.Tag.SIDOrganizzazione
                                NodoFiglio.Tag.SIDGruppoDiServizi = NodoPadre.Tag.SIDGruppoDiServizi
                                NodoFiglio.Tag.SIDServizioEnterprise = NodoPadre.Tag.SIDServizioEnterprise
                                NodoFiglio.Tag.SIDRuoloTecnico = NodoPadre.Tag.SIDRuoloTecnico
                                'Scrivo il SID del nodo attuale
                                NodoFiglio.Tag.SIDPostazione = SIDNodo
                                'Scrivo il SID del tipo postazione
                                NodoFiglio.Tag.SIDTipoPostazione = TipoPostazione

                                NodoFiglio.ImageIndex = IndiceCodiceIcona
                                NodoFiglio.SelectedImageIndex = IndiceCodiceIcona

                            End If
                        End If
                    End If
                    Finally
                    ' The reader is closed even if node building throws, and before the outer
                    ' Finally closes its connection.
                    .Close()
                    End Try
                End With
            Else
                ' The access-denied node gets a NodoSenzaTag Tag without any SIDs, and the
                ' forbidden-workstation image is looked up by key in the dynamic image list.
                NodoFiglio = NodoPadre.Nodes.Add(My.Resources.ACCESSO_NEGATO)
                NodoFiglio.ForeColor = System.Drawing.Color.Red
                NodoFiglio.Tag = New TipoNodo(LanleRix.StoredProcedures.TipoNodoAlberoStruttura.NodoSenzaTag)
                NodoFiglio.ImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)
                NodoFiglio.SelectedImageIndex = Icone_internal.ImageListDinamica.Images.IndexOfKey(Icone_internal.IMMAGINE_POSTAZIONE_VIETATA)

            End If
            Finally
            objDbConnection.Close()
            End Try
        Else
            ' The localized prefix is joined with the exception text captured when Open failed.
            MsgBox(My.Resources.Errore_connessione_al_database_Il_sistema_ha_risposto_con_il_seguente_messaggio & ": " & RispostaDB, MsgBoxStyle.OkOnly, My.Resources.Attenzione)
        End If
    End Sub

#End Region

End Class
